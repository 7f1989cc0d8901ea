<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogIoPicture
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonColorON = New System.Windows.Forms.Button()
        Me.PicColorON = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonColorOFF = New System.Windows.Forms.Button()
        Me.PicColorOFF = New System.Windows.Forms.PictureBox()
        Me.PanelImage = New System.Windows.Forms.Panel()
        Me.PanelImageON = New System.Windows.Forms.Panel()
        Me.ButtonOnClear = New System.Windows.Forms.Button()
        Me.ButtonImageON = New System.Windows.Forms.Button()
        Me.TextImageON = New System.Windows.Forms.TextBox()
        Me.LabelImageON = New System.Windows.Forms.Label()
        Me.ButtonOffClear = New System.Windows.Forms.Button()
        Me.ButtonImageOFF = New System.Windows.Forms.Button()
        Me.TextImageOFF = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ComboBorderStyle = New System.Windows.Forms.ComboBox()
        Me.PanelColor = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckEx = New System.Windows.Forms.CheckBox()
        Me.RadioImage = New System.Windows.Forms.RadioButton()
        Me.RadioColor = New System.Windows.Forms.RadioButton()
        Me.GroupOpe = New System.Windows.Forms.GroupBox()
        Me.LabelOpeConnect = New System.Windows.Forms.Label()
        Me.RadioOpeConnect = New System.Windows.Forms.RadioButton()
        Me.LabelOpeRecognize = New System.Windows.Forms.Label()
        Me.LabelOpeJudge = New System.Windows.Forms.Label()
        Me.RadioOpeRecognize = New System.Windows.Forms.RadioButton()
        Me.RadioOpeJudge = New System.Windows.Forms.RadioButton()
        Me.TextMeasMember = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ColumnObject = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColumnImageFile = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnEdit = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColumnClear = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ButtonUp = New System.Windows.Forms.Button()
        Me.ButtonDown = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelIntroduction1 = New System.Windows.Forms.Label()
        Me.LabelIntroduction2 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PicColorON, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicColorOFF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelImage.SuspendLayout()
        Me.PanelImageON.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PanelColor.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupOpe.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(274, 649)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 8)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(78, 29)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(88, 8)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(78, 29)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "ON時 (アラームON時) の色"
        '
        'ButtonColorON
        '
        Me.ButtonColorON.Location = New System.Drawing.Point(259, 34)
        Me.ButtonColorON.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonColorON.Name = "ButtonColorON"
        Me.ButtonColorON.Size = New System.Drawing.Size(95, 29)
        Me.ButtonColorON.TabIndex = 1
        Me.ButtonColorON.Tag = "1"
        Me.ButtonColorON.Text = "変更..."
        Me.ButtonColorON.UseVisualStyleBackColor = True
        '
        'PicColorON
        '
        Me.PicColorON.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicColorON.Location = New System.Drawing.Point(205, 35)
        Me.PicColorON.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PicColorON.Name = "PicColorON"
        Me.PicColorON.Size = New System.Drawing.Size(46, 26)
        Me.PicColorON.TabIndex = 3
        Me.PicColorON.TabStop = False
        Me.PicColorON.Tag = "1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "OFF時 (アラームOFF時) の色"
        '
        'ButtonColorOFF
        '
        Me.ButtonColorOFF.Location = New System.Drawing.Point(259, 2)
        Me.ButtonColorOFF.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonColorOFF.Name = "ButtonColorOFF"
        Me.ButtonColorOFF.Size = New System.Drawing.Size(95, 29)
        Me.ButtonColorOFF.TabIndex = 0
        Me.ButtonColorOFF.Tag = "0"
        Me.ButtonColorOFF.Text = "変更..."
        Me.ButtonColorOFF.UseVisualStyleBackColor = True
        '
        'PicColorOFF
        '
        Me.PicColorOFF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicColorOFF.Location = New System.Drawing.Point(205, 4)
        Me.PicColorOFF.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PicColorOFF.Name = "PicColorOFF"
        Me.PicColorOFF.Size = New System.Drawing.Size(46, 26)
        Me.PicColorOFF.TabIndex = 0
        Me.PicColorOFF.TabStop = False
        Me.PicColorOFF.Tag = "0"
        '
        'PanelImage
        '
        Me.PanelImage.Controls.Add(Me.PanelImageON)
        Me.PanelImage.Controls.Add(Me.ButtonOffClear)
        Me.PanelImage.Controls.Add(Me.ButtonImageOFF)
        Me.PanelImage.Controls.Add(Me.TextImageOFF)
        Me.PanelImage.Controls.Add(Me.Label3)
        Me.PanelImage.Enabled = False
        Me.PanelImage.Location = New System.Drawing.Point(19, 137)
        Me.PanelImage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PanelImage.Name = "PanelImage"
        Me.PanelImage.Size = New System.Drawing.Size(412, 111)
        Me.PanelImage.TabIndex = 3
        '
        'PanelImageON
        '
        Me.PanelImageON.Controls.Add(Me.ButtonOnClear)
        Me.PanelImageON.Controls.Add(Me.ButtonImageON)
        Me.PanelImageON.Controls.Add(Me.TextImageON)
        Me.PanelImageON.Controls.Add(Me.LabelImageON)
        Me.PanelImageON.Location = New System.Drawing.Point(0, 57)
        Me.PanelImageON.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PanelImageON.Name = "PanelImageON"
        Me.PanelImageON.Size = New System.Drawing.Size(412, 54)
        Me.PanelImageON.TabIndex = 8
        '
        'ButtonOnClear
        '
        Me.ButtonOnClear.Location = New System.Drawing.Point(353, 22)
        Me.ButtonOnClear.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonOnClear.Name = "ButtonOnClear"
        Me.ButtonOnClear.Size = New System.Drawing.Size(56, 29)
        Me.ButtonOnClear.TabIndex = 3
        Me.ButtonOnClear.Tag = "1"
        Me.ButtonOnClear.Text = "クリア"
        Me.ButtonOnClear.UseVisualStyleBackColor = True
        '
        'ButtonImageON
        '
        Me.ButtonImageON.Location = New System.Drawing.Point(258, 22)
        Me.ButtonImageON.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonImageON.Name = "ButtonImageON"
        Me.ButtonImageON.Size = New System.Drawing.Size(93, 29)
        Me.ButtonImageON.TabIndex = 1
        Me.ButtonImageON.Tag = "1"
        Me.ButtonImageON.Text = "変更..."
        Me.ButtonImageON.UseVisualStyleBackColor = True
        '
        'TextImageON
        '
        Me.TextImageON.Location = New System.Drawing.Point(6, 24)
        Me.TextImageON.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextImageON.Name = "TextImageON"
        Me.TextImageON.ReadOnly = True
        Me.TextImageON.Size = New System.Drawing.Size(250, 23)
        Me.TextImageON.TabIndex = 7
        Me.TextImageON.Tag = "1"
        '
        'LabelImageON
        '
        Me.LabelImageON.AutoSize = True
        Me.LabelImageON.Location = New System.Drawing.Point(8, 5)
        Me.LabelImageON.Name = "LabelImageON"
        Me.LabelImageON.Size = New System.Drawing.Size(198, 15)
        Me.LabelImageON.TabIndex = 6
        Me.LabelImageON.Text = "ON時 (アラームON時) の画像ファイル"
        '
        'ButtonOffClear
        '
        Me.ButtonOffClear.Location = New System.Drawing.Point(353, 23)
        Me.ButtonOffClear.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonOffClear.Name = "ButtonOffClear"
        Me.ButtonOffClear.Size = New System.Drawing.Size(56, 29)
        Me.ButtonOffClear.TabIndex = 2
        Me.ButtonOffClear.Tag = "0"
        Me.ButtonOffClear.Text = "クリア"
        Me.ButtonOffClear.UseVisualStyleBackColor = True
        '
        'ButtonImageOFF
        '
        Me.ButtonImageOFF.Location = New System.Drawing.Point(258, 23)
        Me.ButtonImageOFF.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonImageOFF.Name = "ButtonImageOFF"
        Me.ButtonImageOFF.Size = New System.Drawing.Size(93, 29)
        Me.ButtonImageOFF.TabIndex = 0
        Me.ButtonImageOFF.Tag = "0"
        Me.ButtonImageOFF.Text = "変更..."
        Me.ButtonImageOFF.UseVisualStyleBackColor = True
        '
        'TextImageOFF
        '
        Me.TextImageOFF.Location = New System.Drawing.Point(6, 25)
        Me.TextImageOFF.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextImageOFF.Name = "TextImageOFF"
        Me.TextImageOFF.ReadOnly = True
        Me.TextImageOFF.Size = New System.Drawing.Size(250, 23)
        Me.TextImageOFF.TabIndex = 4
        Me.TextImageOFF.Tag = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(204, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "OFF時 (アラームOFF時) の画像ファイル"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ComboBorderStyle)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 587)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(437, 56)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "境界線のスタイル"
        '
        'ComboBorderStyle
        '
        Me.ComboBorderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBorderStyle.FormattingEnabled = True
        Me.ComboBorderStyle.Location = New System.Drawing.Point(15, 22)
        Me.ComboBorderStyle.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ComboBorderStyle.Name = "ComboBorderStyle"
        Me.ComboBorderStyle.Size = New System.Drawing.Size(156, 23)
        Me.ComboBorderStyle.TabIndex = 0
        '
        'PanelColor
        '
        Me.PanelColor.Controls.Add(Me.Label2)
        Me.PanelColor.Controls.Add(Me.ButtonColorON)
        Me.PanelColor.Controls.Add(Me.PicColorON)
        Me.PanelColor.Controls.Add(Me.Label1)
        Me.PanelColor.Controls.Add(Me.ButtonColorOFF)
        Me.PanelColor.Controls.Add(Me.PicColorOFF)
        Me.PanelColor.Location = New System.Drawing.Point(20, 41)
        Me.PanelColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PanelColor.Name = "PanelColor"
        Me.PanelColor.Size = New System.Drawing.Size(357, 67)
        Me.PanelColor.TabIndex = 1
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckEx)
        Me.GroupBox4.Controls.Add(Me.PanelImage)
        Me.GroupBox4.Controls.Add(Me.PanelColor)
        Me.GroupBox4.Controls.Add(Me.RadioImage)
        Me.GroupBox4.Controls.Add(Me.RadioColor)
        Me.GroupBox4.Location = New System.Drawing.Point(7, 321)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox4.Size = New System.Drawing.Size(437, 255)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "表示設定"
        '
        'CheckEx
        '
        Me.CheckEx.AutoSize = True
        Me.CheckEx.Enabled = False
        Me.CheckEx.Location = New System.Drawing.Point(239, 116)
        Me.CheckEx.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckEx.Name = "CheckEx"
        Me.CheckEx.Size = New System.Drawing.Size(177, 19)
        Me.CheckEx.TabIndex = 4
        Me.CheckEx.Text = "ON時の画像を複数登録する"
        Me.CheckEx.UseVisualStyleBackColor = True
        '
        'RadioImage
        '
        Me.RadioImage.AutoSize = True
        Me.RadioImage.Location = New System.Drawing.Point(12, 115)
        Me.RadioImage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioImage.Name = "RadioImage"
        Me.RadioImage.Size = New System.Drawing.Size(163, 19)
        Me.RadioImage.TabIndex = 2
        Me.RadioImage.Text = "画像でON/OFFを表示する"
        Me.RadioImage.UseVisualStyleBackColor = True
        '
        'RadioColor
        '
        Me.RadioColor.AutoSize = True
        Me.RadioColor.Checked = True
        Me.RadioColor.Location = New System.Drawing.Point(12, 19)
        Me.RadioColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioColor.Name = "RadioColor"
        Me.RadioColor.Size = New System.Drawing.Size(150, 19)
        Me.RadioColor.TabIndex = 0
        Me.RadioColor.TabStop = True
        Me.RadioColor.Text = "色でON/OFFを表示する"
        Me.RadioColor.UseVisualStyleBackColor = True
        '
        'GroupOpe
        '
        Me.GroupOpe.Controls.Add(Me.LabelOpeConnect)
        Me.GroupOpe.Controls.Add(Me.RadioOpeConnect)
        Me.GroupOpe.Controls.Add(Me.LabelOpeRecognize)
        Me.GroupOpe.Controls.Add(Me.LabelOpeJudge)
        Me.GroupOpe.Controls.Add(Me.RadioOpeRecognize)
        Me.GroupOpe.Controls.Add(Me.RadioOpeJudge)
        Me.GroupOpe.Location = New System.Drawing.Point(7, 70)
        Me.GroupOpe.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupOpe.Name = "GroupOpe"
        Me.GroupOpe.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupOpe.Size = New System.Drawing.Size(437, 241)
        Me.GroupOpe.TabIndex = 1
        Me.GroupOpe.TabStop = False
        Me.GroupOpe.Text = "動作設定 (ON/OFFの定義)"
        '
        'LabelOpeConnect
        '
        Me.LabelOpeConnect.Location = New System.Drawing.Point(26, 194)
        Me.LabelOpeConnect.Name = "LabelOpeConnect"
        Me.LabelOpeConnect.Size = New System.Drawing.Size(397, 32)
        Me.LabelOpeConnect.TabIndex = 16
        Me.LabelOpeConnect.Text = "(通信不可状態でON、通信可能状態でOFF)"
        '
        'RadioOpeConnect
        '
        Me.RadioOpeConnect.Location = New System.Drawing.Point(12, 161)
        Me.RadioOpeConnect.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioOpeConnect.Name = "RadioOpeConnect"
        Me.RadioOpeConnect.Size = New System.Drawing.Size(423, 30)
        Me.RadioOpeConnect.TabIndex = 6
        Me.RadioOpeConnect.Text = "測定器の通信状態でON/OFFを示す"
        Me.RadioOpeConnect.UseVisualStyleBackColor = True
        '
        'LabelOpeRecognize
        '
        Me.LabelOpeRecognize.Location = New System.Drawing.Point(26, 124)
        Me.LabelOpeRecognize.Name = "LabelOpeRecognize"
        Me.LabelOpeRecognize.Size = New System.Drawing.Size(397, 32)
        Me.LabelOpeRecognize.TabIndex = 5
        Me.LabelOpeRecognize.Text = "(アラーム発生から確認されるまでをON、確認されるとOFF)"
        '
        'LabelOpeJudge
        '
        Me.LabelOpeJudge.Location = New System.Drawing.Point(26, 53)
        Me.LabelOpeJudge.Name = "LabelOpeJudge"
        Me.LabelOpeJudge.Size = New System.Drawing.Size(400, 34)
        Me.LabelOpeJudge.TabIndex = 4
        Me.LabelOpeJudge.Text = "(アナログ値はアラーム判定状態、I/O[ロジック]はON/OFF状態)"
        '
        'RadioOpeRecognize
        '
        Me.RadioOpeRecognize.Location = New System.Drawing.Point(12, 92)
        Me.RadioOpeRecognize.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioOpeRecognize.Name = "RadioOpeRecognize"
        Me.RadioOpeRecognize.Size = New System.Drawing.Size(423, 30)
        Me.RadioOpeRecognize.TabIndex = 1
        Me.RadioOpeRecognize.Text = "操作者のアラーム確認状態でON/OFFを示す"
        Me.RadioOpeRecognize.UseVisualStyleBackColor = True
        '
        'RadioOpeJudge
        '
        Me.RadioOpeJudge.Checked = True
        Me.RadioOpeJudge.Location = New System.Drawing.Point(12, 20)
        Me.RadioOpeJudge.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioOpeJudge.Name = "RadioOpeJudge"
        Me.RadioOpeJudge.Size = New System.Drawing.Size(423, 30)
        Me.RadioOpeJudge.TabIndex = 0
        Me.RadioOpeJudge.TabStop = True
        Me.RadioOpeJudge.Text = "測定値の状態でON/OFFを示す"
        Me.RadioOpeJudge.UseVisualStyleBackColor = True
        '
        'TextMeasMember
        '
        Me.TextMeasMember.Location = New System.Drawing.Point(26, 13)
        Me.TextMeasMember.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextMeasMember.Multiline = True
        Me.TextMeasMember.Name = "TextMeasMember"
        Me.TextMeasMember.ReadOnly = True
        Me.TextMeasMember.Size = New System.Drawing.Size(405, 49)
        Me.TextMeasMember.TabIndex = 7
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnObject, Me.ColumnImageFile, Me.ColumnEdit, Me.ColumnClear})
        Me.DataGridView1.Location = New System.Drawing.Point(455, 71)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(523, 458)
        Me.DataGridView1.TabIndex = 8
        '
        'ColumnObject
        '
        Me.ColumnObject.FillWeight = 119.0568!
        Me.ColumnObject.HeaderText = "対象の測定項目"
        Me.ColumnObject.Name = "ColumnObject"
        Me.ColumnObject.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnObject.Width = 180
        '
        'ColumnImageFile
        '
        Me.ColumnImageFile.FillWeight = 119.0568!
        Me.ColumnImageFile.HeaderText = "画像ファイル"
        Me.ColumnImageFile.Name = "ColumnImageFile"
        Me.ColumnImageFile.ReadOnly = True
        Me.ColumnImageFile.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColumnImageFile.Width = 180
        '
        'ColumnEdit
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        Me.ColumnEdit.DefaultCellStyle = DataGridViewCellStyle4
        Me.ColumnEdit.FillWeight = 80.66813!
        Me.ColumnEdit.HeaderText = ""
        Me.ColumnEdit.Name = "ColumnEdit"
        Me.ColumnEdit.Text = "変更..."
        Me.ColumnEdit.Width = 60
        '
        'ColumnClear
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.ControlText
        Me.ColumnClear.DefaultCellStyle = DataGridViewCellStyle5
        Me.ColumnClear.FillWeight = 81.21828!
        Me.ColumnClear.HeaderText = ""
        Me.ColumnClear.Name = "ColumnClear"
        Me.ColumnClear.Text = "クリア"
        Me.ColumnClear.Width = 50
        '
        'ButtonUp
        '
        Me.ButtonUp.Location = New System.Drawing.Point(85, 22)
        Me.ButtonUp.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonUp.Name = "ButtonUp"
        Me.ButtonUp.Size = New System.Drawing.Size(71, 29)
        Me.ButtonUp.TabIndex = 10
        Me.ButtonUp.Text = "↑"
        Me.ButtonUp.UseVisualStyleBackColor = True
        '
        'ButtonDown
        '
        Me.ButtonDown.Location = New System.Drawing.Point(181, 22)
        Me.ButtonDown.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonDown.Name = "ButtonDown"
        Me.ButtonDown.Size = New System.Drawing.Size(71, 29)
        Me.ButtonDown.TabIndex = 11
        Me.ButtonDown.Text = "↓"
        Me.ButtonDown.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(579, 544)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 15)
        Me.Label4.TabIndex = 12
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButtonUp)
        Me.GroupBox1.Controls.Add(Me.ButtonDown)
        Me.GroupBox1.Location = New System.Drawing.Point(570, 544)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(337, 66)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "優先順位の入れ替え (選択した行を入れ替えます)"
        '
        'LabelIntroduction1
        '
        Me.LabelIntroduction1.AutoSize = True
        Me.LabelIntroduction1.ForeColor = System.Drawing.Color.Blue
        Me.LabelIntroduction1.Location = New System.Drawing.Point(475, 19)
        Me.LabelIntroduction1.Name = "LabelIntroduction1"
        Me.LabelIntroduction1.Size = New System.Drawing.Size(433, 15)
        Me.LabelIntroduction1.TabIndex = 14
        Me.LabelIntroduction1.Text = "ON時 (アラームON時) の画像ファイルを、測定項目・モジュールごとに設定できます。"
        '
        'LabelIntroduction2
        '
        Me.LabelIntroduction2.AutoSize = True
        Me.LabelIntroduction2.ForeColor = System.Drawing.Color.Blue
        Me.LabelIntroduction2.Location = New System.Drawing.Point(475, 42)
        Me.LabelIntroduction2.Name = "LabelIntroduction2"
        Me.LabelIntroduction2.Size = New System.Drawing.Size(228, 15)
        Me.LabelIntroduction2.TabIndex = 15
        Me.LabelIntroduction2.Text = "上の行から順に、優先順位が高くなります。"
        '
        'DialogIoPicture
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(989, 699)
        Me.Controls.Add(Me.LabelIntroduction2)
        Me.Controls.Add(Me.LabelIntroduction1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TextMeasMember)
        Me.Controls.Add(Me.GroupOpe)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogIoPicture"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ON/OFF表示器の設定"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PicColorON, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicColorOFF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelImage.ResumeLayout(False)
        Me.PanelImage.PerformLayout()
        Me.PanelImageON.ResumeLayout(False)
        Me.PanelImageON.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.PanelColor.ResumeLayout(False)
        Me.PanelColor.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupOpe.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Private WithEvents OK_Button As System.Windows.Forms.Button
    Private WithEvents Cancel_Button As System.Windows.Forms.Button
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents ButtonColorOFF As System.Windows.Forms.Button
    Private WithEvents PicColorOFF As System.Windows.Forms.PictureBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents ButtonColorON As System.Windows.Forms.Button
    Private WithEvents PicColorON As System.Windows.Forms.PictureBox
    Private WithEvents ButtonImageON As System.Windows.Forms.Button
    Private WithEvents TextImageON As System.Windows.Forms.TextBox
    Private WithEvents LabelImageON As System.Windows.Forms.Label
    Private WithEvents ButtonImageOFF As System.Windows.Forms.Button
    Private WithEvents TextImageOFF As System.Windows.Forms.TextBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents ComboBorderStyle As System.Windows.Forms.ComboBox
    Private WithEvents GroupOpe As System.Windows.Forms.GroupBox
    Private WithEvents ButtonUp As System.Windows.Forms.Button
    Private WithEvents ButtonDown As System.Windows.Forms.Button
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents LabelIntroduction1 As System.Windows.Forms.Label
    Private WithEvents LabelIntroduction2 As System.Windows.Forms.Label
    Private WithEvents PanelImage As System.Windows.Forms.Panel
    Private WithEvents PanelColor As System.Windows.Forms.Panel
    Private WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Private WithEvents RadioImage As System.Windows.Forms.RadioButton
    Private WithEvents RadioColor As System.Windows.Forms.RadioButton
    Private WithEvents RadioOpeRecognize As System.Windows.Forms.RadioButton
    Private WithEvents RadioOpeJudge As System.Windows.Forms.RadioButton
    Private WithEvents LabelOpeRecognize As System.Windows.Forms.Label
    Private WithEvents LabelOpeJudge As System.Windows.Forms.Label
    Private WithEvents TextMeasMember As System.Windows.Forms.TextBox
    Private WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Private WithEvents CheckEx As System.Windows.Forms.CheckBox
    Private WithEvents ButtonOffClear As System.Windows.Forms.Button
    Private WithEvents ButtonOnClear As System.Windows.Forms.Button
    Friend WithEvents PanelImageON As System.Windows.Forms.Panel
    Friend WithEvents ColumnObject As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ColumnImageFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnEdit As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ColumnClear As System.Windows.Forms.DataGridViewButtonColumn
    Private WithEvents RadioOpeConnect As System.Windows.Forms.RadioButton
    Private WithEvents LabelOpeConnect As System.Windows.Forms.Label
End Class
