<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGraphSetting
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ButtonUpdate = New System.Windows.Forms.Button()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.tabPageAll = New System.Windows.Forms.TabPage()
        Me.Group5 = New System.Windows.Forms.GroupBox()
        Me.RadioGraphType2 = New System.Windows.Forms.RadioButton()
        Me.RadioGraphType1 = New System.Windows.Forms.RadioButton()
        Me.Group4 = New System.Windows.Forms.GroupBox()
        Me.CheckExactly = New System.Windows.Forms.CheckBox()
        Me.CheckGridDisplay = New System.Windows.Forms.CheckBox()
        Me.ButtonGridColor = New System.Windows.Forms.Button()
        Me.ButtonScaleColor = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ComboHorizontalFormat = New System.Windows.Forms.ComboBox()
        Me.TextSubScale = New System.Windows.Forms.TextBox()
        Me.TextScale = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Group3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radioTextSize3 = New System.Windows.Forms.RadioButton()
        Me.radioTextSize2 = New System.Windows.Forms.RadioButton()
        Me.radioTextSize1 = New System.Windows.Forms.RadioButton()
        Me.CheckHighlighting = New System.Windows.Forms.CheckBox()
        Me.CheckVerticalDisplayRightMargin = New System.Windows.Forms.CheckBox()
        Me.CheckVerticalDisplayItem = New System.Windows.Forms.CheckBox()
        Me.CheckVerticalDisplayUnit = New System.Windows.Forms.CheckBox()
        Me.CheckHorizontalAxisDisplay = New System.Windows.Forms.CheckBox()
        Me.ButtonBackScaleColor = New System.Windows.Forms.Button()
        Me.CheckVerticalAxisDisplay = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextPointNum = New System.Windows.Forms.TextBox()
        Me.Group2 = New System.Windows.Forms.GroupBox()
        Me.ComboInterval = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Group1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonBackColor = New System.Windows.Forms.Button()
        Me.TextWidth = New System.Windows.Forms.TextBox()
        Me.TextHeight = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonAdd = New System.Windows.Forms.Button()
        Me.ButtonApply = New System.Windows.Forms.Button()
        Me.TabControl.SuspendLayout()
        Me.tabPageAll.SuspendLayout()
        Me.Group5.SuspendLayout()
        Me.Group4.SuspendLayout()
        Me.Group3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(371, 627)
        Me.ButtonClose.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(88, 26)
        Me.ButtonClose.TabIndex = 4
        Me.ButtonClose.Text = "キャンセル"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'ButtonUpdate
        '
        Me.ButtonUpdate.Location = New System.Drawing.Point(275, 627)
        Me.ButtonUpdate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonUpdate.Name = "ButtonUpdate"
        Me.ButtonUpdate.Size = New System.Drawing.Size(88, 26)
        Me.ButtonUpdate.TabIndex = 3
        Me.ButtonUpdate.Text = "OK"
        Me.ButtonUpdate.UseVisualStyleBackColor = True
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabPageAll)
        Me.TabControl.Location = New System.Drawing.Point(12, 8)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(451, 614)
        Me.TabControl.TabIndex = 0
        '
        'tabPageAll
        '
        Me.tabPageAll.Controls.Add(Me.Group5)
        Me.tabPageAll.Controls.Add(Me.Group4)
        Me.tabPageAll.Controls.Add(Me.Group3)
        Me.tabPageAll.Controls.Add(Me.Group2)
        Me.tabPageAll.Controls.Add(Me.Group1)
        Me.tabPageAll.Location = New System.Drawing.Point(4, 22)
        Me.tabPageAll.Name = "tabPageAll"
        Me.tabPageAll.Size = New System.Drawing.Size(443, 588)
        Me.tabPageAll.TabIndex = 0
        Me.tabPageAll.Text = "全体設定"
        Me.tabPageAll.UseVisualStyleBackColor = True
        '
        'Group5
        '
        Me.Group5.Controls.Add(Me.RadioGraphType2)
        Me.Group5.Controls.Add(Me.RadioGraphType1)
        Me.Group5.Location = New System.Drawing.Point(13, 530)
        Me.Group5.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group5.Name = "Group5"
        Me.Group5.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group5.Size = New System.Drawing.Size(417, 49)
        Me.Group5.TabIndex = 4
        Me.Group5.TabStop = False
        Me.Group5.Text = "グラフ種類"
        '
        'RadioGraphType2
        '
        Me.RadioGraphType2.AutoSize = True
        Me.RadioGraphType2.Location = New System.Drawing.Point(145, 21)
        Me.RadioGraphType2.Name = "RadioGraphType2"
        Me.RadioGraphType2.Size = New System.Drawing.Size(68, 16)
        Me.RadioGraphType2.TabIndex = 1
        Me.RadioGraphType2.TabStop = True
        Me.RadioGraphType2.Text = "バーグラフ"
        Me.RadioGraphType2.UseVisualStyleBackColor = True
        '
        'RadioGraphType1
        '
        Me.RadioGraphType1.AutoSize = True
        Me.RadioGraphType1.Location = New System.Drawing.Point(21, 21)
        Me.RadioGraphType1.Name = "RadioGraphType1"
        Me.RadioGraphType1.Size = New System.Drawing.Size(83, 16)
        Me.RadioGraphType1.TabIndex = 0
        Me.RadioGraphType1.TabStop = True
        Me.RadioGraphType1.Text = "折れ線グラフ"
        Me.RadioGraphType1.UseVisualStyleBackColor = True
        '
        'Group4
        '
        Me.Group4.Controls.Add(Me.CheckExactly)
        Me.Group4.Controls.Add(Me.CheckGridDisplay)
        Me.Group4.Controls.Add(Me.ButtonGridColor)
        Me.Group4.Controls.Add(Me.ButtonScaleColor)
        Me.Group4.Controls.Add(Me.Label14)
        Me.Group4.Controls.Add(Me.Label13)
        Me.Group4.Controls.Add(Me.ComboHorizontalFormat)
        Me.Group4.Controls.Add(Me.TextSubScale)
        Me.Group4.Controls.Add(Me.TextScale)
        Me.Group4.Controls.Add(Me.Label12)
        Me.Group4.Location = New System.Drawing.Point(13, 378)
        Me.Group4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group4.Name = "Group4"
        Me.Group4.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group4.Size = New System.Drawing.Size(417, 141)
        Me.Group4.TabIndex = 3
        Me.Group4.TabStop = False
        Me.Group4.Text = "横軸設定"
        '
        'CheckExactly
        '
        Me.CheckExactly.AutoSize = True
        Me.CheckExactly.Location = New System.Drawing.Point(145, 119)
        Me.CheckExactly.Name = "CheckExactly"
        Me.CheckExactly.Size = New System.Drawing.Size(111, 16)
        Me.CheckExactly.TabIndex = 5
        Me.CheckExactly.Text = "ぴったり時間にする"
        Me.CheckExactly.UseVisualStyleBackColor = True
        '
        'CheckGridDisplay
        '
        Me.CheckGridDisplay.AutoSize = True
        Me.CheckGridDisplay.Location = New System.Drawing.Point(145, 98)
        Me.CheckGridDisplay.Name = "CheckGridDisplay"
        Me.CheckGridDisplay.Size = New System.Drawing.Size(80, 16)
        Me.CheckGridDisplay.TabIndex = 4
        Me.CheckGridDisplay.Text = "グリッド表示"
        Me.CheckGridDisplay.UseVisualStyleBackColor = True
        '
        'ButtonGridColor
        '
        Me.ButtonGridColor.Location = New System.Drawing.Point(266, 67)
        Me.ButtonGridColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGridColor.Name = "ButtonGridColor"
        Me.ButtonGridColor.Size = New System.Drawing.Size(112, 26)
        Me.ButtonGridColor.TabIndex = 7
        Me.ButtonGridColor.Text = "グリッド色"
        Me.ButtonGridColor.UseVisualStyleBackColor = True
        '
        'ButtonScaleColor
        '
        Me.ButtonScaleColor.Location = New System.Drawing.Point(266, 39)
        Me.ButtonScaleColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonScaleColor.Name = "ButtonScaleColor"
        Me.ButtonScaleColor.Size = New System.Drawing.Size(112, 26)
        Me.ButtonScaleColor.TabIndex = 6
        Me.ButtonScaleColor.Text = "目盛色"
        Me.ButtonScaleColor.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(19, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(113, 15)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "補助目盛"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(19, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(113, 15)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "目盛"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboHorizontalFormat
        '
        Me.ComboHorizontalFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHorizontalFormat.FormattingEnabled = True
        Me.ComboHorizontalFormat.Items.AddRange(New Object() {"時刻", "日付", "ポイント", "目盛のみ"})
        Me.ComboHorizontalFormat.Location = New System.Drawing.Point(145, 16)
        Me.ComboHorizontalFormat.Name = "ComboHorizontalFormat"
        Me.ComboHorizontalFormat.Size = New System.Drawing.Size(111, 20)
        Me.ComboHorizontalFormat.TabIndex = 1
        '
        'TextSubScale
        '
        Me.TextSubScale.Location = New System.Drawing.Point(145, 70)
        Me.TextSubScale.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextSubScale.MaxLength = 2
        Me.TextSubScale.Name = "TextSubScale"
        Me.TextSubScale.Size = New System.Drawing.Size(111, 19)
        Me.TextSubScale.TabIndex = 3
        '
        'TextScale
        '
        Me.TextScale.Location = New System.Drawing.Point(145, 43)
        Me.TextScale.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextScale.MaxLength = 2
        Me.TextScale.Name = "TextScale"
        Me.TextScale.Size = New System.Drawing.Size(111, 19)
        Me.TextScale.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(19, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(113, 15)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "形式"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Group3
        '
        Me.Group3.Controls.Add(Me.GroupBox1)
        Me.Group3.Controls.Add(Me.CheckHighlighting)
        Me.Group3.Controls.Add(Me.CheckVerticalDisplayRightMargin)
        Me.Group3.Controls.Add(Me.CheckVerticalDisplayItem)
        Me.Group3.Controls.Add(Me.CheckVerticalDisplayUnit)
        Me.Group3.Controls.Add(Me.CheckHorizontalAxisDisplay)
        Me.Group3.Controls.Add(Me.ButtonBackScaleColor)
        Me.Group3.Controls.Add(Me.CheckVerticalAxisDisplay)
        Me.Group3.Controls.Add(Me.Label5)
        Me.Group3.Controls.Add(Me.TextPointNum)
        Me.Group3.Location = New System.Drawing.Point(13, 140)
        Me.Group3.Name = "Group3"
        Me.Group3.Size = New System.Drawing.Size(417, 231)
        Me.Group3.TabIndex = 2
        Me.Group3.TabStop = False
        Me.Group3.Text = "表示"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radioTextSize3)
        Me.GroupBox1.Controls.Add(Me.radioTextSize2)
        Me.GroupBox1.Controls.Add(Me.radioTextSize1)
        Me.GroupBox1.Location = New System.Drawing.Point(71, 180)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(307, 45)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "文字の大きさ"
        '
        'radioTextSize3
        '
        Me.radioTextSize3.AutoSize = True
        Me.radioTextSize3.Checked = True
        Me.radioTextSize3.Location = New System.Drawing.Point(210, 19)
        Me.radioTextSize3.Name = "radioTextSize3"
        Me.radioTextSize3.Size = New System.Drawing.Size(35, 16)
        Me.radioTextSize3.TabIndex = 2
        Me.radioTextSize3.TabStop = True
        Me.radioTextSize3.Text = "小"
        Me.radioTextSize3.UseVisualStyleBackColor = True
        '
        'radioTextSize2
        '
        Me.radioTextSize2.AutoSize = True
        Me.radioTextSize2.Location = New System.Drawing.Point(114, 19)
        Me.radioTextSize2.Name = "radioTextSize2"
        Me.radioTextSize2.Size = New System.Drawing.Size(35, 16)
        Me.radioTextSize2.TabIndex = 1
        Me.radioTextSize2.Text = "中"
        Me.radioTextSize2.UseVisualStyleBackColor = True
        '
        'radioTextSize1
        '
        Me.radioTextSize1.AutoSize = True
        Me.radioTextSize1.Location = New System.Drawing.Point(18, 19)
        Me.radioTextSize1.Name = "radioTextSize1"
        Me.radioTextSize1.Size = New System.Drawing.Size(35, 16)
        Me.radioTextSize1.TabIndex = 0
        Me.radioTextSize1.Text = "大"
        Me.radioTextSize1.UseVisualStyleBackColor = True
        '
        'CheckHighlighting
        '
        Me.CheckHighlighting.AutoSize = True
        Me.CheckHighlighting.Location = New System.Drawing.Point(145, 157)
        Me.CheckHighlighting.Name = "CheckHighlighting"
        Me.CheckHighlighting.Size = New System.Drawing.Size(148, 16)
        Me.CheckHighlighting.TabIndex = 8
        Me.CheckHighlighting.Text = "選択項目を強調表示する"
        Me.CheckHighlighting.UseVisualStyleBackColor = True
        '
        'CheckVerticalDisplayRightMargin
        '
        Me.CheckVerticalDisplayRightMargin.AutoSize = True
        Me.CheckVerticalDisplayRightMargin.Location = New System.Drawing.Point(166, 89)
        Me.CheckVerticalDisplayRightMargin.Name = "CheckVerticalDisplayRightMargin"
        Me.CheckVerticalDisplayRightMargin.Size = New System.Drawing.Size(81, 16)
        Me.CheckVerticalDisplayRightMargin.TabIndex = 5
        Me.CheckVerticalDisplayRightMargin.Text = "右枠を表示"
        Me.CheckVerticalDisplayRightMargin.UseVisualStyleBackColor = True
        '
        'CheckVerticalDisplayItem
        '
        Me.CheckVerticalDisplayItem.AutoSize = True
        Me.CheckVerticalDisplayItem.Location = New System.Drawing.Point(145, 134)
        Me.CheckVerticalDisplayItem.Name = "CheckVerticalDisplayItem"
        Me.CheckVerticalDisplayItem.Size = New System.Drawing.Size(117, 16)
        Me.CheckVerticalDisplayItem.TabIndex = 7
        Me.CheckVerticalDisplayItem.Text = "選択項目名を表示"
        Me.CheckVerticalDisplayItem.UseVisualStyleBackColor = True
        '
        'CheckVerticalDisplayUnit
        '
        Me.CheckVerticalDisplayUnit.AutoSize = True
        Me.CheckVerticalDisplayUnit.Location = New System.Drawing.Point(166, 67)
        Me.CheckVerticalDisplayUnit.Name = "CheckVerticalDisplayUnit"
        Me.CheckVerticalDisplayUnit.Size = New System.Drawing.Size(81, 16)
        Me.CheckVerticalDisplayUnit.TabIndex = 4
        Me.CheckVerticalDisplayUnit.Text = "単位を表示"
        Me.CheckVerticalDisplayUnit.UseVisualStyleBackColor = True
        '
        'CheckHorizontalAxisDisplay
        '
        Me.CheckHorizontalAxisDisplay.AutoSize = True
        Me.CheckHorizontalAxisDisplay.Location = New System.Drawing.Point(145, 112)
        Me.CheckHorizontalAxisDisplay.Name = "CheckHorizontalAxisDisplay"
        Me.CheckHorizontalAxisDisplay.Size = New System.Drawing.Size(72, 16)
        Me.CheckHorizontalAxisDisplay.TabIndex = 6
        Me.CheckHorizontalAxisDisplay.Text = "横軸表示"
        Me.CheckHorizontalAxisDisplay.UseVisualStyleBackColor = True
        '
        'ButtonBackScaleColor
        '
        Me.ButtonBackScaleColor.Location = New System.Drawing.Point(266, 15)
        Me.ButtonBackScaleColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonBackScaleColor.Name = "ButtonBackScaleColor"
        Me.ButtonBackScaleColor.Size = New System.Drawing.Size(112, 26)
        Me.ButtonBackScaleColor.TabIndex = 2
        Me.ButtonBackScaleColor.Text = "軸背景色"
        Me.ButtonBackScaleColor.UseVisualStyleBackColor = True
        '
        'CheckVerticalAxisDisplay
        '
        Me.CheckVerticalAxisDisplay.AutoSize = True
        Me.CheckVerticalAxisDisplay.Location = New System.Drawing.Point(145, 46)
        Me.CheckVerticalAxisDisplay.Name = "CheckVerticalAxisDisplay"
        Me.CheckVerticalAxisDisplay.Size = New System.Drawing.Size(72, 16)
        Me.CheckVerticalAxisDisplay.TabIndex = 3
        Me.CheckVerticalAxisDisplay.Text = "縦軸表示"
        Me.CheckVerticalAxisDisplay.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 27)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "プロット間隔"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextPointNum
        '
        Me.TextPointNum.Location = New System.Drawing.Point(145, 18)
        Me.TextPointNum.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextPointNum.MaxLength = 2
        Me.TextPointNum.Name = "TextPointNum"
        Me.TextPointNum.Size = New System.Drawing.Size(111, 19)
        Me.TextPointNum.TabIndex = 1
        '
        'Group2
        '
        Me.Group2.Controls.Add(Me.ComboInterval)
        Me.Group2.Controls.Add(Me.Label3)
        Me.Group2.Location = New System.Drawing.Point(13, 87)
        Me.Group2.Name = "Group2"
        Me.Group2.Size = New System.Drawing.Size(417, 45)
        Me.Group2.TabIndex = 1
        Me.Group2.TabStop = False
        Me.Group2.Text = "更新インターバル"
        '
        'ComboInterval
        '
        Me.ComboInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboInterval.FormattingEnabled = True
        Me.ComboInterval.Items.AddRange(New Object() {"自動", "1分", "5分", "10分", "15分", "30分", "1時間", "2時間", "3時間", "6時間", "12時間", "1日"})
        Me.ComboInterval.Location = New System.Drawing.Point(145, 16)
        Me.ComboInterval.Name = "ComboInterval"
        Me.ComboInterval.Size = New System.Drawing.Size(111, 20)
        Me.ComboInterval.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(19, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "間隔"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Group1
        '
        Me.Group1.Controls.Add(Me.Label1)
        Me.Group1.Controls.Add(Me.ButtonBackColor)
        Me.Group1.Controls.Add(Me.TextWidth)
        Me.Group1.Controls.Add(Me.TextHeight)
        Me.Group1.Controls.Add(Me.Label2)
        Me.Group1.Location = New System.Drawing.Point(13, 7)
        Me.Group1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group1.Name = "Group1"
        Me.Group1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group1.Size = New System.Drawing.Size(417, 73)
        Me.Group1.TabIndex = 0
        Me.Group1.TabStop = False
        Me.Group1.Text = "グラフ領域"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(19, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 19)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "幅"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonBackColor
        '
        Me.ButtonBackColor.Location = New System.Drawing.Point(266, 37)
        Me.ButtonBackColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonBackColor.Name = "ButtonBackColor"
        Me.ButtonBackColor.Size = New System.Drawing.Size(112, 26)
        Me.ButtonBackColor.TabIndex = 2
        Me.ButtonBackColor.Text = "グラフ背景色"
        Me.ButtonBackColor.UseVisualStyleBackColor = True
        '
        'TextWidth
        '
        Me.TextWidth.Location = New System.Drawing.Point(145, 15)
        Me.TextWidth.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextWidth.MaxLength = 4
        Me.TextWidth.Name = "TextWidth"
        Me.TextWidth.Size = New System.Drawing.Size(111, 19)
        Me.TextWidth.TabIndex = 0
        '
        'TextHeight
        '
        Me.TextHeight.Location = New System.Drawing.Point(145, 40)
        Me.TextHeight.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextHeight.MaxLength = 4
        Me.TextHeight.Name = "TextHeight"
        Me.TextHeight.Size = New System.Drawing.Size(111, 19)
        Me.TextHeight.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "高さ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Location = New System.Drawing.Point(16, 627)
        Me.ButtonAdd.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(122, 26)
        Me.ButtonAdd.TabIndex = 1
        Me.ButtonAdd.Text = "グラフ追加"
        Me.ButtonAdd.UseVisualStyleBackColor = True
        '
        'ButtonApply
        '
        Me.ButtonApply.Location = New System.Drawing.Point(179, 627)
        Me.ButtonApply.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(88, 26)
        Me.ButtonApply.TabIndex = 2
        Me.ButtonApply.Text = "更新"
        Me.ButtonApply.UseVisualStyleBackColor = True
        '
        'FormGraphSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 658)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonAdd)
        Me.Controls.Add(Me.ButtonApply)
        Me.Controls.Add(Me.ButtonUpdate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormGraphSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "グラフ設定"
        Me.TabControl.ResumeLayout(False)
        Me.tabPageAll.ResumeLayout(False)
        Me.Group5.ResumeLayout(False)
        Me.Group5.PerformLayout()
        Me.Group4.ResumeLayout(False)
        Me.Group4.PerformLayout()
        Me.Group3.ResumeLayout(False)
        Me.Group3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ButtonUpdate As System.Windows.Forms.Button
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabPageAll As System.Windows.Forms.TabPage
    Friend WithEvents Group2 As System.Windows.Forms.GroupBox
    Friend WithEvents Group1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonBackColor As System.Windows.Forms.Button
    Friend WithEvents TextWidth As System.Windows.Forms.TextBox
    Friend WithEvents TextHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboInterval As System.Windows.Forms.ComboBox
    Friend WithEvents Group3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextPointNum As System.Windows.Forms.TextBox
    Friend WithEvents Group4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckGridDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonGridColor As System.Windows.Forms.Button
    Friend WithEvents ButtonBackScaleColor As System.Windows.Forms.Button
    Friend WithEvents ButtonScaleColor As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ComboHorizontalFormat As System.Windows.Forms.ComboBox
    Friend WithEvents TextSubScale As System.Windows.Forms.TextBox
    Friend WithEvents TextScale As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Group5 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioGraphType2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioGraphType1 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckHorizontalAxisDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents CheckVerticalAxisDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents CheckHighlighting As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonApply As System.Windows.Forms.Button
    Friend WithEvents CheckExactly As System.Windows.Forms.CheckBox
    Friend WithEvents CheckVerticalDisplayRightMargin As System.Windows.Forms.CheckBox
    Friend WithEvents CheckVerticalDisplayItem As System.Windows.Forms.CheckBox
    Friend WithEvents CheckVerticalDisplayUnit As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radioTextSize3 As System.Windows.Forms.RadioButton
    Friend WithEvents radioTextSize2 As System.Windows.Forms.RadioButton
    Friend WithEvents radioTextSize1 As System.Windows.Forms.RadioButton
    Private ToolTip1 As System.Windows.Forms.ToolTip
End Class
