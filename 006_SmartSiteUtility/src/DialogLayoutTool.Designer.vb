<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogLayoutTool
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.NumWindowWidth = New System.Windows.Forms.NumericUpDown()
        Me.NumWindowHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumLayoutWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumLayoutHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupOpe = New System.Windows.Forms.GroupBox()
        Me.LabelOpeConnect = New System.Windows.Forms.Label()
        Me.ButtonAllOnOffDisplay = New System.Windows.Forms.Button()
        Me.RadioOpeConnect = New System.Windows.Forms.RadioButton()
        Me.LabelOpeRecognize = New System.Windows.Forms.Label()
        Me.LabelOpeJudge = New System.Windows.Forms.Label()
        Me.RadioOpeRecognize = New System.Windows.Forms.RadioButton()
        Me.RadioOpeJudge = New System.Windows.Forms.RadioButton()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumWindowWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumWindowHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumLayoutWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumLayoutHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupOpe.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(446, 302)
        Me.ButtonClose.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(78, 26)
        Me.ButtonClose.TabIndex = 0
        Me.ButtonClose.Text = "閉じる"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(14, 15)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(514, 279)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Size = New System.Drawing.Size(506, 251)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "画面情報"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.NumWindowWidth)
        Me.GroupBox1.Controls.Add(Me.NumWindowHeight)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.NumLayoutWidth)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.NumLayoutHeight)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 19)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(460, 155)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "画面サイズ"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(159, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "レイアウト画面高さ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button3
        '
        Me.Button3.AutoSize = True
        Me.Button3.Location = New System.Drawing.Point(343, 109)
        Me.Button3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(58, 29)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "設定"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'NumWindowWidth
        '
        Me.NumWindowWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumWindowWidth.Location = New System.Drawing.Point(185, 24)
        Me.NumWindowWidth.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.NumWindowWidth.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumWindowWidth.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.NumWindowWidth.Name = "NumWindowWidth"
        Me.NumWindowWidth.ReadOnly = True
        Me.NumWindowWidth.Size = New System.Drawing.Size(73, 23)
        Me.NumWindowWidth.TabIndex = 0
        Me.NumWindowWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumWindowWidth.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'NumWindowHeight
        '
        Me.NumWindowHeight.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumWindowHeight.Location = New System.Drawing.Point(185, 55)
        Me.NumWindowHeight.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.NumWindowHeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumWindowHeight.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.NumWindowHeight.Name = "NumWindowHeight"
        Me.NumWindowHeight.ReadOnly = True
        Me.NumWindowHeight.Size = New System.Drawing.Size(73, 23)
        Me.NumWindowHeight.TabIndex = 1
        Me.NumWindowHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumWindowHeight.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(159, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "レイアウト画面幅"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumLayoutWidth
        '
        Me.NumLayoutWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumLayoutWidth.Location = New System.Drawing.Point(185, 84)
        Me.NumLayoutWidth.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.NumLayoutWidth.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumLayoutWidth.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.NumLayoutWidth.Name = "NumLayoutWidth"
        Me.NumLayoutWidth.ReadOnly = True
        Me.NumLayoutWidth.Size = New System.Drawing.Size(73, 23)
        Me.NumLayoutWidth.TabIndex = 2
        Me.NumLayoutWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumLayoutWidth.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(17, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "ウインドウ高さ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumLayoutHeight
        '
        Me.NumLayoutHeight.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumLayoutHeight.Location = New System.Drawing.Point(185, 112)
        Me.NumLayoutHeight.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.NumLayoutHeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumLayoutHeight.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.NumLayoutHeight.Name = "NumLayoutHeight"
        Me.NumLayoutHeight.ReadOnly = True
        Me.NumLayoutHeight.Size = New System.Drawing.Size(73, 23)
        Me.NumLayoutHeight.TabIndex = 3
        Me.NumLayoutHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumLayoutHeight.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(22, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "ウインドウ幅"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.GroupOpe)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Size = New System.Drawing.Size(506, 251)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "ON/OFF表示器"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(21, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(295, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "表示している全ON/OFF表示器に同一の設定ができます"
        '
        'GroupOpe
        '
        Me.GroupOpe.Controls.Add(Me.LabelOpeConnect)
        Me.GroupOpe.Controls.Add(Me.ButtonAllOnOffDisplay)
        Me.GroupOpe.Controls.Add(Me.RadioOpeConnect)
        Me.GroupOpe.Controls.Add(Me.LabelOpeRecognize)
        Me.GroupOpe.Controls.Add(Me.LabelOpeJudge)
        Me.GroupOpe.Controls.Add(Me.RadioOpeRecognize)
        Me.GroupOpe.Controls.Add(Me.RadioOpeJudge)
        Me.GroupOpe.Location = New System.Drawing.Point(14, 29)
        Me.GroupOpe.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupOpe.Name = "GroupOpe"
        Me.GroupOpe.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupOpe.Size = New System.Drawing.Size(476, 214)
        Me.GroupOpe.TabIndex = 7
        Me.GroupOpe.TabStop = False
        Me.GroupOpe.Text = "動作設定 (ON/OFFの定義)"
        '
        'LabelOpeConnect
        '
        Me.LabelOpeConnect.Location = New System.Drawing.Point(29, 180)
        Me.LabelOpeConnect.Name = "LabelOpeConnect"
        Me.LabelOpeConnect.Size = New System.Drawing.Size(346, 30)
        Me.LabelOpeConnect.TabIndex = 18
        Me.LabelOpeConnect.Text = "(通信不可状態でON、通信可能状態でOFF)"
        '
        'ButtonAllOnOffDisplay
        '
        Me.ButtonAllOnOffDisplay.AutoSize = True
        Me.ButtonAllOnOffDisplay.Location = New System.Drawing.Point(379, 176)
        Me.ButtonAllOnOffDisplay.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonAllOnOffDisplay.Name = "ButtonAllOnOffDisplay"
        Me.ButtonAllOnOffDisplay.Size = New System.Drawing.Size(90, 29)
        Me.ButtonAllOnOffDisplay.TabIndex = 6
        Me.ButtonAllOnOffDisplay.Text = "設定"
        Me.ButtonAllOnOffDisplay.UseVisualStyleBackColor = True
        '
        'RadioOpeConnect
        '
        Me.RadioOpeConnect.Location = New System.Drawing.Point(16, 149)
        Me.RadioOpeConnect.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioOpeConnect.Name = "RadioOpeConnect"
        Me.RadioOpeConnect.Size = New System.Drawing.Size(453, 30)
        Me.RadioOpeConnect.TabIndex = 17
        Me.RadioOpeConnect.Text = "測定器の通信状態でON/OFFを示す"
        Me.RadioOpeConnect.UseVisualStyleBackColor = True
        '
        'LabelOpeRecognize
        '
        Me.LabelOpeRecognize.Location = New System.Drawing.Point(29, 115)
        Me.LabelOpeRecognize.Name = "LabelOpeRecognize"
        Me.LabelOpeRecognize.Size = New System.Drawing.Size(440, 30)
        Me.LabelOpeRecognize.TabIndex = 5
        Me.LabelOpeRecognize.Text = "(アラーム発生から確認されるまでをON、確認されるとOFF)"
        '
        'LabelOpeJudge
        '
        Me.LabelOpeJudge.Location = New System.Drawing.Point(29, 50)
        Me.LabelOpeJudge.Name = "LabelOpeJudge"
        Me.LabelOpeJudge.Size = New System.Drawing.Size(441, 30)
        Me.LabelOpeJudge.TabIndex = 4
        Me.LabelOpeJudge.Text = "(アナログ値はアラーム判定状態、I/O[ロジック]はON/OFF状態)"
        '
        'RadioOpeRecognize
        '
        Me.RadioOpeRecognize.Location = New System.Drawing.Point(16, 84)
        Me.RadioOpeRecognize.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioOpeRecognize.Name = "RadioOpeRecognize"
        Me.RadioOpeRecognize.Size = New System.Drawing.Size(453, 30)
        Me.RadioOpeRecognize.TabIndex = 3
        Me.RadioOpeRecognize.Text = "操作者のアラーム確認状態でON/OFFを示す"
        Me.RadioOpeRecognize.UseVisualStyleBackColor = True
        '
        'RadioOpeJudge
        '
        Me.RadioOpeJudge.Checked = True
        Me.RadioOpeJudge.Location = New System.Drawing.Point(16, 19)
        Me.RadioOpeJudge.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioOpeJudge.Name = "RadioOpeJudge"
        Me.RadioOpeJudge.Size = New System.Drawing.Size(453, 30)
        Me.RadioOpeJudge.TabIndex = 2
        Me.RadioOpeJudge.TabStop = True
        Me.RadioOpeJudge.Text = "測定値の状態でON/OFFを示す"
        Me.RadioOpeJudge.UseVisualStyleBackColor = True
        '
        'DialogLayoutTool
        '
        Me.AcceptButton = Me.ButtonClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 343)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogLayoutTool"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ツールウインドウ"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumWindowWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumWindowHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumLayoutWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumLayoutHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupOpe.ResumeLayout(False)
        Me.GroupOpe.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonClose As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Private WithEvents GroupOpe As GroupBox
    Friend WithEvents ButtonAllOnOffDisplay As Button
    Friend WithEvents LabelOpeRecognize As Label
    Friend WithEvents LabelOpeJudge As Label
    Friend WithEvents RadioOpeRecognize As RadioButton
    Friend WithEvents RadioOpeJudge As RadioButton
    Friend WithEvents NumWindowWidth As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents NumLayoutHeight As NumericUpDown
    Friend WithEvents NumLayoutWidth As NumericUpDown
    Friend WithEvents NumWindowHeight As NumericUpDown
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Button3 As Button
    Friend WithEvents Label5 As Label
    Private WithEvents LabelOpeConnect As Label
    Private WithEvents RadioOpeConnect As RadioButton
End Class
