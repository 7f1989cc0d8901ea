''' <summary>
''' Modal dialog that chooses a source tab and which of four setting groups to copy onto a
''' destination. The caller fills DstName and SrcNames before showing it. Load puts these into the
''' text box and the combo box. OK requires at least one checked box, then publishes the choices in
''' CopySwitch and CopyTabName and sets DialogResult to OK, which closes the dialog.
''' </summary>
Public Class DialogGraphCopy
    Public DstName As String                '  コピー先
    Public SrcNames As New List(Of String)  ' 　コピー元
    ''' <summary>
    ''' Declared with upper bound 3, so it holds four flags, indices 0 to 3, matching CheckData1 to
    ''' CheckData4 in order.
    ''' </summary>
    Public CopySwitch(3) As Boolean         ' 　コピー選択Index順に
    Public CopyTabName As String            '   コピー選択Tab名称
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        InitResources()

    End Sub

    Private Sub DialogGraphCopy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextDst.Text = DstName
        ComboSrc.Items.AddRange(SrcNames.ToArray)
        ' SrcNames must contain at least one name, because selecting index 0 in an empty list
        ' throws ArgumentOutOfRangeException.
        ComboSrc.SelectedIndex = 0
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        Dim NoCopy As Boolean = True
        CopySwitch(0) = CheckData1.Checked
        CopySwitch(1) = CheckData2.Checked
        CopySwitch(2) = CheckData3.Checked
        CopySwitch(3) = CheckData4.Checked
        For Ix As Integer = 0 To CopySwitch.Length - 1
            If CopySwitch(Ix) Then
                NoCopy = False
                Exit For
            End If
        Next
        ' With nothing checked, DialogResult is left unchanged, so the dialog stays open for the
        ' user to correct the choice.
        If NoCopy Then
            MessageBox.Show(My.Resources.DialogGraphCopy_Res.Res_Txt_CopyItemEmptyError,
                            "",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' CopyTabName is only assigned on this successful path, so callers should read it only
        ' after DialogResult.OK.
        CopyTabName = CStr(ComboSrc.SelectedItem)
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub InitResources()

        Me.Text = My.Resources.DialogGraphCopy_Res.Res_Title                        '  設定コピー
        Label1.Text = My.Resources.DialogGraphCopy_Res.Res_CopyTo                   '  コピー先
        Label2.Text = My.Resources.DialogGraphCopy_Res.Res_CopyFrom                 '  コピー元
        GroupBox1.Text = My.Resources.DialogGraphCopy_Res.Res_CopyContents          '  コピー内容
        CheckData1.Text = My.Resources.DialogGraphCopy_Res.Res_DisplayRangeSetting  '  表示範囲設定
        CheckData2.Text = My.Resources.DialogGraphCopy_Res.Res_VerticalAxisSetting  '  縦軸設定
        CheckData3.Text = My.Resources.DialogGraphCopy_Res.Res_LimitValueSetting    '  上下限値設定
        CheckData4.Text = My.Resources.DialogGraphCopy_Res.Res_GraphSetting         '  グラフ設定
        ButtonCancel.Text = My.Resources.DialogGraphCopy_Res.Res_Cancel             '  キャンセル

    End Sub
End Class
