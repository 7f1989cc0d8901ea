' Edits the display settings of an elapsed-time parameter object in a modal dialog. The
' constructor keeps the passed object, builds the controls and loads localized captions. Load then
' copies the object's colors, text size, elapsed-time format, other-time format and four
' display-mode flags into buttons, radio buttons and check boxes. Color buttons keep their current
' ARGB value in Tag and show it as a swatch image, so picking a color or pressing Reset changes
' only the controls. Only OK copies the control state back into the object, and it returns without
' setting DialogResult to OK while no display mode is checked.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Brilavel.SmartSite.Lib
Imports Brilavel.SmartSite.MainObject

Public Class DialogSettingElapsedTime

    ''' <summary>
    ''' Holds the object passed to the constructor; btnOK_Click writes the chosen values into it, so
    ''' callers read the result from the same object after the dialog closes.
    ''' </summary>
    Private ElipasedTimeP As ClassSSUSetting.ClassElipasedTimeParam

    ''' <summary>
    '''     コンストラクタ
    ''' </summary>
    Public Sub New(param As ClassSSUSetting.ClassElipasedTimeParam)
        ElipasedTimeP = param

        '初期化メソッド呼び出し
        InitializeComponent()

        ' Runs after InitializeComponent because it assigns captions to controls that only exist
        ' once the designer code has created them.
        Call InitResources()
    End Sub

    ''' <summary>
    '''  Load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DialogSettingElapsedTime_Load(sender As Object, e As EventArgs) Handles Me.Load
        radOtherTime1.Text = Regex.Replace(Date.Now.ToString(CultureInfo.CurrentCulture), "\d", "-")

        ' 背景色
        btnBackColor.Tag = ElipasedTimeP.BackColor
        ' Tag keeps the raw ARGB integer that Color_Click and btnOK_Click read back with CInt,
        ' while Image only displays it.
        btnBackColor.Image = GetColorImage(ElipasedTimeP.BackColor)

        ' 文字色
        btnTextColor.Tag = ElipasedTimeP.TextColor
        btnTextColor.Image = GetColorImage(ElipasedTimeP.TextColor)

        ' A value outside 0 to 2 checks no radio button here, and btnOK_Click would then save it
        ' as 2 through its Else branch.
        Select Case ElipasedTimeP.TextSize
            Case 0
                radText0.Checked = True
            Case 1
                radText1.Checked = True
            Case 2
                radText2.Checked = True
        End Select

        Select Case ElipasedTimeP.ElapsedTime
            Case 0
                radElapsedTime0.Checked = True
            Case 1
                radElapsedTime1.Checked = True
        End Select

        Select Case ElipasedTimeP.OtherTime
            Case 0
                radOtherTime0.Checked = True
            Case 1
                radOtherTime1.Checked = True
        End Select

        ' DisplayMode indices 0 to 3 map to chkMode1 to chkMode4, in the same order btnOK_Click
        ' writes them back.
        chkMode1.Checked = ElipasedTimeP.DisplayMode(0)
        chkMode2.Checked = ElipasedTimeP.DisplayMode(1)
        chkMode3.Checked = ElipasedTimeP.DisplayMode(2)
        chkMode4.Checked = ElipasedTimeP.DisplayMode(3)

        Dim dtfi As DateTimeFormatInfo = DateTimeFormatInfo.CurrentInfo
        ' Shows the current culture's format patterns as the caption, for example "M/d/yyyy
        ' h:mm:ss tt" under en-US, replacing the text set at the start of Load.
        radOtherTime1.Text = dtfi.ShortDatePattern & " " & dtfi.LongTimePattern
    End Sub

    ''' <summary>
    ''' Same mapping as Load but from any parameter object; Reset_Click uses it to show defaults
    ''' without touching ElipasedTimeP.
    ''' </summary>
    Private Sub InitSetting(param As ClassSSUSetting.ClassElipasedTimeParam)
        ' 背景色
        btnBackColor.Tag = param.BackColor
        btnBackColor.Image = GetColorImage(param.BackColor)

        ' 文字色
        btnTextColor.Tag = param.TextColor
        btnTextColor.Image = GetColorImage(param.TextColor)

        Select Case param.TextSize
            Case 0
                radText0.Checked = True
            Case 1
                radText1.Checked = True
            Case 2
                radText2.Checked = True
        End Select

        Select Case param.ElapsedTime
            Case 0
                radElapsedTime0.Checked = True
            Case 1
                radElapsedTime1.Checked = True
        End Select

        Select Case param.OtherTime
            Case 0
                radOtherTime0.Checked = True
            Case 1
                radOtherTime1.Checked = True
        End Select

        chkMode1.Checked = param.DisplayMode(0)
        chkMode2.Checked = param.DisplayMode(1)
        chkMode3.Checked = param.DisplayMode(2)
        chkMode4.Checked = param.DisplayMode(3)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' These assignments take effect before the display-mode check below, so a rejected OK
        ' still leaves the colors, size and formats written into ElipasedTimeP.
        ElipasedTimeP.BackColor = CInt(btnBackColor.Tag)
        ElipasedTimeP.TextColor = CInt(btnTextColor.Tag)
        If radText0.Checked Then
            ElipasedTimeP.TextSize = 0
        ElseIf radText1.Checked Then
            ElipasedTimeP.TextSize = 1
        Else
            ElipasedTimeP.TextSize = 2
        End If

        If radElapsedTime0.Checked Then
            ElipasedTimeP.ElapsedTime = 0
        Else
            ElipasedTimeP.ElapsedTime = 1
        End If

        If radOtherTime0.Checked Then
            ElipasedTimeP.OtherTime = 0
        Else
            ElipasedTimeP.OtherTime = 1
        End If

        ' At least one display mode must be checked; otherwise a warning is shown and the method
        ' returns before writing the flags or setting DialogResult.
        If Not chkMode1.Checked And Not chkMode2.Checked And
           Not chkMode3.Checked And Not chkMode4.Checked Then
            ModuleSystem.AppMsgBox(Global.My.Resources.DialogSettingElapsedTime_Res.Res_DisplaySettingWarn,
                                   MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
            Return
        End If

        ElipasedTimeP.DisplayMode(0) = chkMode1.Checked
        ElipasedTimeP.DisplayMode(1) = chkMode2.Checked
        ElipasedTimeP.DisplayMode(2) = chkMode3.Checked
        ElipasedTimeP.DisplayMode(3) = chkMode4.Checked

        ' Setting DialogResult on a form shown modally closes it and returns this value to the
        ' caller.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Color_Click(sender As Object, e As EventArgs) Handles btnTextColor.Click, btnBackColor.Click
        Dim btn = DirectCast(sender, Button)
        ' The button's Tag is the shared store for its color, so the dialog opens at the color
        ' last chosen, not the saved one.
        Dim color As Integer = CInt(btn.Tag)
        Dim dlg As ColorDialogEx = ColorDialogEx.Create
        dlg.Color = Drawing.Color.FromArgb(color)
        If dlg.ShowDialog() = DialogResult.OK Then
            btn.Tag = dlg.Color.ToArgb
            btn.Image = GetColorImage(dlg.Color.ToArgb)
        End If
    End Sub

    Private Function GetColorImage(color As Integer) As Bitmap
        ' The swatch fits inside the button's borders; for example, height 23 with a 3D border
        ' height of 2 and a border height of 1 gives 23 - 8 - 2 = 13 pixels square. A result of
        ' zero or less makes the Bitmap constructor throw.
        Dim displaySize As Integer = btnBackColor.Height - SystemInformation.Border3DSize.Height * 4 -
                                     SystemInformation.BorderSize.Height * 2
        Dim img As New Bitmap(displaySize, displaySize)
        Using g As Graphics = Graphics.FromImage(img)
            Dim c As New Drawing.Color()
            c = Drawing.Color.FromArgb(color)
            g.FillRectangle(New SolidBrush(c), 0, 0, displaySize, displaySize)
            ' The outline uses size minus one because DrawRectangle covers width + 1 pixels, so
            ' this keeps the black frame inside the bitmap.
            g.DrawRectangle(Pens.Black, 0, 0, displaySize - 1, displaySize - 1)
        End Using
        Return img
    End Function

    ' フォームリソース初期化
    Private Sub InitResources()
        ' 選択言語に応じてリソースを取得（デフォルト表示を切り替え）
        Global.My.Resources.DialogSettingElapsedTime_Res.Culture = New CultureInfo(Settings.Default.Language)

        ' タイトル
        Me.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_TitleName

        ' 表示モード
        GroupBox4.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Groupbox_DispMode
        chkMode1.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Checkbox_Starttime
        chkMode2.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Checkbox_Stoptime
        chkMode3.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Checkbox_Elapsedtime
        chkMode4.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Checkbox_Layout

        '色
        grpColor.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Groupbox_Color
        btnBackColor.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Button_ColorBack
        btnTextColor.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Button_ColorText

        '文字の大きさ
        GroupBox1.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Groupbox_Charsize
        radText0.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Radio_Small
        radText1.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Radio_Medium
        radText2.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Radio_Large

        '経過時間表示方法
        GroupBox2.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Groupbox_FormatElapsedtime
        radElapsedTime0.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Radio_FormatElapsed_Days
        radElapsedTime1.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Radio_FormatElapsed_hours

        'その他時刻表示
        GroupBox3.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Groupbox_FormatTimedisplay
        ' radOtherTime1 gets no caption here because Load sets it to the culture's date and time
        ' pattern.
        radOtherTime0.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Radio_FormatTime_Default

        '初期化
        btnReset.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Button_Reset

        ' ボタン
        btnOK.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Button_OK
        btnCancel.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Button_Cancel
        btnReset.Text = Global.My.Resources.DialogSettingElapsedTime_Res.Res_Button_Reset

    End Sub

    Private Sub Reset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' A new parameter object supplies the defaults; they reach ElipasedTimeP only if the user
        ' then presses OK.
        Dim defaultParam = New ClassSSUSetting.ClassElipasedTimeParam()
        ' 背景色と文字色
        InitSetting(defaultParam)
    End Sub
End Class
