<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlGraphPage
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.Group4 = New System.Windows.Forms.GroupBox()
        Me.ButtonLimitColor = New System.Windows.Forms.Button()
        Me.CheckLimit = New System.Windows.Forms.CheckBox()
        Me.Group3 = New System.Windows.Forms.GroupBox()
        Me.NumericSubDivisionNumber = New System.Windows.Forms.NumericUpDown()
        Me.NumericDivisionNumber = New System.Windows.Forms.NumericUpDown()
        Me.ButtonGaugeLineColor = New System.Windows.Forms.Button()
        Me.ButtonGaugeBackColor = New System.Windows.Forms.Button()
        Me.CheckGauge = New System.Windows.Forms.CheckBox()
        Me.LabelDivisionNumber = New System.Windows.Forms.Label()
        Me.LabelSubDivisionNumber = New System.Windows.Forms.Label()
        Me.Group2 = New System.Windows.Forms.GroupBox()
        Me.LabelUnit4 = New System.Windows.Forms.Label()
        Me.LabelUnit3 = New System.Windows.Forms.Label()
        Me.LabelUnit2 = New System.Windows.Forms.Label()
        Me.LabelUnit1 = New System.Windows.Forms.Label()
        Me.Group5 = New System.Windows.Forms.GroupBox()
        Me.ComboDisplayType = New System.Windows.Forms.ComboBox()
        Me.LabelDisplayType = New System.Windows.Forms.Label()
        Me.PictureGraph = New System.Windows.Forms.PictureBox()
        Me.NumericMarkerSize = New System.Windows.Forms.NumericUpDown()
        Me.NumericLineThickness = New System.Windows.Forms.NumericUpDown()
        Me.ComboMarkerType = New System.Windows.Forms.ComboBox()
        Me.LabelMarkerSize = New System.Windows.Forms.Label()
        Me.LabelMarkType = New System.Windows.Forms.Label()
        Me.ComboLineType = New System.Windows.Forms.ComboBox()
        Me.ButtonGraphLineColor = New System.Windows.Forms.Button()
        Me.LabelLineType = New System.Windows.Forms.Label()
        Me.LabelLineThickness = New System.Windows.Forms.Label()
        Me.CheckThisItem = New System.Windows.Forms.CheckBox()
        Me.Group1 = New System.Windows.Forms.GroupBox()
        Me.TextItemName = New System.Windows.Forms.TextBox()
        Me.ButtonItemDelete = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NumericADP = New System.Windows.Forms.NumericUpDown()
        Me.ComboUnit = New System.Windows.Forms.ComboBox()
        Me.TextRangeMin = New System.Windows.Forms.TextBox()
        Me.TextUpperLimit = New System.Windows.Forms.TextBox()
        Me.LabelUpperLimit = New System.Windows.Forms.Label()
        Me.TextLowerLimit = New System.Windows.Forms.TextBox()
        Me.TextRangeMax = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelMax = New System.Windows.Forms.Label()
        Me.LabelMin = New System.Windows.Forms.Label()
        Me.LabelLowerLimit = New System.Windows.Forms.Label()
        Me.ButtonCopy = New System.Windows.Forms.Button()
        Me.Group4.SuspendLayout()
        Me.Group3.SuspendLayout()
        CType(Me.NumericSubDivisionNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericDivisionNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Group5.SuspendLayout()
        CType(Me.PictureGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericMarkerSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericLineThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Group1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericADP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Group4
        '
        Me.Group4.Controls.Add(Me.ButtonLimitColor)
        Me.Group4.Controls.Add(Me.CheckLimit)
        Me.Group4.Location = New System.Drawing.Point(9, 313)
        Me.Group4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group4.Name = "Group4"
        Me.Group4.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group4.Size = New System.Drawing.Size(417, 50)
        Me.Group4.TabIndex = 5
        Me.Group4.TabStop = False
        Me.Group4.Text = "上下限値設定"
        '
        'ButtonLimitColor
        '
        Me.ButtonLimitColor.Location = New System.Drawing.Point(275, 16)
        Me.ButtonLimitColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonLimitColor.Name = "ButtonLimitColor"
        Me.ButtonLimitColor.Size = New System.Drawing.Size(112, 26)
        Me.ButtonLimitColor.TabIndex = 1
        Me.ButtonLimitColor.Text = "線色"
        Me.ButtonLimitColor.UseVisualStyleBackColor = True
        '
        'CheckLimit
        '
        Me.CheckLimit.AutoSize = True
        Me.CheckLimit.Location = New System.Drawing.Point(145, 18)
        Me.CheckLimit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckLimit.Name = "CheckLimit"
        Me.CheckLimit.Size = New System.Drawing.Size(48, 16)
        Me.CheckLimit.TabIndex = 0
        Me.CheckLimit.Text = "表示"
        Me.CheckLimit.UseVisualStyleBackColor = True
        '
        'Group3
        '
        Me.Group3.Controls.Add(Me.NumericSubDivisionNumber)
        Me.Group3.Controls.Add(Me.NumericDivisionNumber)
        Me.Group3.Controls.Add(Me.ButtonGaugeLineColor)
        Me.Group3.Controls.Add(Me.ButtonGaugeBackColor)
        Me.Group3.Controls.Add(Me.CheckGauge)
        Me.Group3.Controls.Add(Me.LabelDivisionNumber)
        Me.Group3.Controls.Add(Me.LabelSubDivisionNumber)
        Me.Group3.Location = New System.Drawing.Point(9, 208)
        Me.Group3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group3.Name = "Group3"
        Me.Group3.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group3.Size = New System.Drawing.Size(417, 99)
        Me.Group3.TabIndex = 4
        Me.Group3.TabStop = False
        Me.Group3.Text = "縦軸設定"
        '
        'NumericSubDivisionNumber
        '
        Me.NumericSubDivisionNumber.Location = New System.Drawing.Point(145, 68)
        Me.NumericSubDivisionNumber.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericSubDivisionNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericSubDivisionNumber.Name = "NumericSubDivisionNumber"
        Me.NumericSubDivisionNumber.Size = New System.Drawing.Size(111, 19)
        Me.NumericSubDivisionNumber.TabIndex = 2
        Me.NumericSubDivisionNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericDivisionNumber
        '
        Me.NumericDivisionNumber.Location = New System.Drawing.Point(145, 38)
        Me.NumericDivisionNumber.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericDivisionNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericDivisionNumber.Name = "NumericDivisionNumber"
        Me.NumericDivisionNumber.Size = New System.Drawing.Size(111, 19)
        Me.NumericDivisionNumber.TabIndex = 1
        Me.NumericDivisionNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ButtonGaugeLineColor
        '
        Me.ButtonGaugeLineColor.Location = New System.Drawing.Point(275, 63)
        Me.ButtonGaugeLineColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGaugeLineColor.Name = "ButtonGaugeLineColor"
        Me.ButtonGaugeLineColor.Size = New System.Drawing.Size(112, 26)
        Me.ButtonGaugeLineColor.TabIndex = 4
        Me.ButtonGaugeLineColor.Text = "グリッド色"
        Me.ButtonGaugeLineColor.UseVisualStyleBackColor = True
        '
        'ButtonGaugeBackColor
        '
        Me.ButtonGaugeBackColor.Location = New System.Drawing.Point(275, 33)
        Me.ButtonGaugeBackColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGaugeBackColor.Name = "ButtonGaugeBackColor"
        Me.ButtonGaugeBackColor.Size = New System.Drawing.Size(112, 26)
        Me.ButtonGaugeBackColor.TabIndex = 3
        Me.ButtonGaugeBackColor.Text = "目盛色"
        Me.ButtonGaugeBackColor.UseVisualStyleBackColor = True
        '
        'CheckGauge
        '
        Me.CheckGauge.AutoSize = True
        Me.CheckGauge.Location = New System.Drawing.Point(145, 18)
        Me.CheckGauge.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckGauge.Name = "CheckGauge"
        Me.CheckGauge.Size = New System.Drawing.Size(80, 16)
        Me.CheckGauge.TabIndex = 0
        Me.CheckGauge.Text = "グリッド表示"
        Me.CheckGauge.UseVisualStyleBackColor = True
        '
        'LabelDivisionNumber
        '
        Me.LabelDivisionNumber.Location = New System.Drawing.Point(8, 33)
        Me.LabelDivisionNumber.Name = "LabelDivisionNumber"
        Me.LabelDivisionNumber.Size = New System.Drawing.Size(125, 32)
        Me.LabelDivisionNumber.TabIndex = 0
        Me.LabelDivisionNumber.Text = "目盛の分割数"
        Me.LabelDivisionNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelSubDivisionNumber
        '
        Me.LabelSubDivisionNumber.Location = New System.Drawing.Point(7, 63)
        Me.LabelSubDivisionNumber.Name = "LabelSubDivisionNumber"
        Me.LabelSubDivisionNumber.Size = New System.Drawing.Size(127, 32)
        Me.LabelSubDivisionNumber.TabIndex = 1
        Me.LabelSubDivisionNumber.Text = "補助目盛の分割数"
        Me.LabelSubDivisionNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Group2
        '
        Me.Group2.Location = New System.Drawing.Point(9, 75)
        Me.Group2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group2.Name = "Group2"
        Me.Group2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group2.Size = New System.Drawing.Size(417, 126)
        Me.Group2.TabIndex = 3
        Me.Group2.TabStop = False
        Me.Group2.Text = "表示範囲設定"
        '
        'LabelUnit4
        '
        Me.LabelUnit4.AutoSize = True
        Me.LabelUnit4.Location = New System.Drawing.Point(200, 77)
        Me.LabelUnit4.Name = "LabelUnit4"
        Me.LabelUnit4.Size = New System.Drawing.Size(26, 12)
        Me.LabelUnit4.TabIndex = 10
        Me.LabelUnit4.Text = "Unit"
        '
        'LabelUnit3
        '
        Me.LabelUnit3.AutoSize = True
        Me.LabelUnit3.Location = New System.Drawing.Point(200, 103)
        Me.LabelUnit3.Name = "LabelUnit3"
        Me.LabelUnit3.Size = New System.Drawing.Size(26, 12)
        Me.LabelUnit3.TabIndex = 11
        Me.LabelUnit3.Text = "Unit"
        '
        'LabelUnit2
        '
        Me.LabelUnit2.AutoSize = True
        Me.LabelUnit2.Location = New System.Drawing.Point(200, 25)
        Me.LabelUnit2.Name = "LabelUnit2"
        Me.LabelUnit2.Size = New System.Drawing.Size(26, 12)
        Me.LabelUnit2.TabIndex = 8
        Me.LabelUnit2.Text = "Unit"
        '
        'LabelUnit1
        '
        Me.LabelUnit1.AutoSize = True
        Me.LabelUnit1.Location = New System.Drawing.Point(200, 49)
        Me.LabelUnit1.Name = "LabelUnit1"
        Me.LabelUnit1.Size = New System.Drawing.Size(26, 12)
        Me.LabelUnit1.TabIndex = 9
        Me.LabelUnit1.Text = "Unit"
        '
        'Group5
        '
        Me.Group5.Controls.Add(Me.ComboDisplayType)
        Me.Group5.Controls.Add(Me.LabelDisplayType)
        Me.Group5.Controls.Add(Me.PictureGraph)
        Me.Group5.Controls.Add(Me.NumericMarkerSize)
        Me.Group5.Controls.Add(Me.NumericLineThickness)
        Me.Group5.Controls.Add(Me.ComboMarkerType)
        Me.Group5.Controls.Add(Me.LabelMarkerSize)
        Me.Group5.Controls.Add(Me.LabelMarkType)
        Me.Group5.Controls.Add(Me.ComboLineType)
        Me.Group5.Controls.Add(Me.ButtonGraphLineColor)
        Me.Group5.Controls.Add(Me.LabelLineType)
        Me.Group5.Controls.Add(Me.LabelLineThickness)
        Me.Group5.Location = New System.Drawing.Point(9, 365)
        Me.Group5.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group5.Name = "Group5"
        Me.Group5.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Group5.Size = New System.Drawing.Size(417, 195)
        Me.Group5.TabIndex = 6
        Me.Group5.TabStop = False
        Me.Group5.Text = "グラフ設定"
        '
        'ComboDisplayType
        '
        Me.ComboDisplayType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDisplayType.FormattingEnabled = True
        Me.ComboDisplayType.Items.AddRange(New Object() {"瞬時値", "平均値", "最大値", "最小値"})
        Me.ComboDisplayType.Location = New System.Drawing.Point(147, 19)
        Me.ComboDisplayType.Name = "ComboDisplayType"
        Me.ComboDisplayType.Size = New System.Drawing.Size(111, 20)
        Me.ComboDisplayType.TabIndex = 0
        '
        'LabelDisplayType
        '
        Me.LabelDisplayType.Location = New System.Drawing.Point(8, 14)
        Me.LabelDisplayType.Name = "LabelDisplayType"
        Me.LabelDisplayType.Size = New System.Drawing.Size(125, 32)
        Me.LabelDisplayType.TabIndex = 13
        Me.LabelDisplayType.Text = "表示値"
        Me.LabelDisplayType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureGraph
        '
        Me.PictureGraph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureGraph.Location = New System.Drawing.Point(10, 151)
        Me.PictureGraph.Name = "PictureGraph"
        Me.PictureGraph.Size = New System.Drawing.Size(401, 35)
        Me.PictureGraph.TabIndex = 9
        Me.PictureGraph.TabStop = False
        '
        'NumericMarkerSize
        '
        Me.NumericMarkerSize.Location = New System.Drawing.Point(145, 124)
        Me.NumericMarkerSize.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NumericMarkerSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericMarkerSize.Name = "NumericMarkerSize"
        Me.NumericMarkerSize.Size = New System.Drawing.Size(113, 19)
        Me.NumericMarkerSize.TabIndex = 4
        Me.NumericMarkerSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericLineThickness
        '
        Me.NumericLineThickness.Location = New System.Drawing.Point(145, 46)
        Me.NumericLineThickness.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NumericLineThickness.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericLineThickness.Name = "NumericLineThickness"
        Me.NumericLineThickness.Size = New System.Drawing.Size(111, 19)
        Me.NumericLineThickness.TabIndex = 1
        Me.NumericLineThickness.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ComboMarkerType
        '
        Me.ComboMarkerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMarkerType.FormattingEnabled = True
        Me.ComboMarkerType.Items.AddRange(New Object() {"表示なし", "円", "四角", "三角"})
        Me.ComboMarkerType.Location = New System.Drawing.Point(145, 97)
        Me.ComboMarkerType.Name = "ComboMarkerType"
        Me.ComboMarkerType.Size = New System.Drawing.Size(112, 20)
        Me.ComboMarkerType.TabIndex = 3
        '
        'LabelMarkerSize
        '
        Me.LabelMarkerSize.Location = New System.Drawing.Point(8, 116)
        Me.LabelMarkerSize.Name = "LabelMarkerSize"
        Me.LabelMarkerSize.Size = New System.Drawing.Size(125, 32)
        Me.LabelMarkerSize.TabIndex = 5
        Me.LabelMarkerSize.Text = "マーカーの大きさ"
        Me.LabelMarkerSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelMarkType
        '
        Me.LabelMarkType.Location = New System.Drawing.Point(8, 93)
        Me.LabelMarkType.Name = "LabelMarkType"
        Me.LabelMarkType.Size = New System.Drawing.Size(125, 32)
        Me.LabelMarkType.TabIndex = 5
        Me.LabelMarkType.Text = "マーカーの種類"
        Me.LabelMarkType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboLineType
        '
        Me.ComboLineType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboLineType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboLineType.FormattingEnabled = True
        Me.ComboLineType.Location = New System.Drawing.Point(145, 71)
        Me.ComboLineType.Name = "ComboLineType"
        Me.ComboLineType.Size = New System.Drawing.Size(112, 20)
        Me.ComboLineType.TabIndex = 2
        '
        'ButtonGraphLineColor
        '
        Me.ButtonGraphLineColor.Location = New System.Drawing.Point(275, 44)
        Me.ButtonGraphLineColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGraphLineColor.Name = "ButtonGraphLineColor"
        Me.ButtonGraphLineColor.Size = New System.Drawing.Size(112, 26)
        Me.ButtonGraphLineColor.TabIndex = 5
        Me.ButtonGraphLineColor.Text = "線色"
        Me.ButtonGraphLineColor.UseVisualStyleBackColor = True
        '
        'LabelLineType
        '
        Me.LabelLineType.Location = New System.Drawing.Point(8, 66)
        Me.LabelLineType.Name = "LabelLineType"
        Me.LabelLineType.Size = New System.Drawing.Size(125, 32)
        Me.LabelLineType.TabIndex = 0
        Me.LabelLineType.Text = "線の種類"
        Me.LabelLineType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelLineThickness
        '
        Me.LabelLineThickness.Location = New System.Drawing.Point(8, 39)
        Me.LabelLineThickness.Name = "LabelLineThickness"
        Me.LabelLineThickness.Size = New System.Drawing.Size(125, 32)
        Me.LabelLineThickness.TabIndex = 0
        Me.LabelLineThickness.Text = "線の太さ"
        Me.LabelLineThickness.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckThisItem
        '
        Me.CheckThisItem.AutoSize = True
        Me.CheckThisItem.Location = New System.Drawing.Point(11, 6)
        Me.CheckThisItem.Name = "CheckThisItem"
        Me.CheckThisItem.Size = New System.Drawing.Size(118, 16)
        Me.CheckThisItem.TabIndex = 0
        Me.CheckThisItem.Text = "この項目を選択する"
        Me.CheckThisItem.UseVisualStyleBackColor = True
        '
        'Group1
        '
        Me.Group1.Controls.Add(Me.TextItemName)
        Me.Group1.Location = New System.Drawing.Point(9, 29)
        Me.Group1.Name = "Group1"
        Me.Group1.Size = New System.Drawing.Size(417, 40)
        Me.Group1.TabIndex = 2
        Me.Group1.TabStop = False
        Me.Group1.Text = "項目名"
        '
        'TextItemName
        '
        Me.TextItemName.Location = New System.Drawing.Point(10, 14)
        Me.TextItemName.Name = "TextItemName"
        Me.TextItemName.ReadOnly = True
        Me.TextItemName.Size = New System.Drawing.Size(401, 19)
        Me.TextItemName.TabIndex = 0
        '
        'ButtonItemDelete
        '
        Me.ButtonItemDelete.Location = New System.Drawing.Point(275, 3)
        Me.ButtonItemDelete.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonItemDelete.Name = "ButtonItemDelete"
        Me.ButtonItemDelete.Size = New System.Drawing.Size(112, 26)
        Me.ButtonItemDelete.TabIndex = 1
        Me.ButtonItemDelete.Text = "削除"
        Me.ButtonItemDelete.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NumericADP)
        Me.GroupBox1.Controls.Add(Me.ComboUnit)
        Me.GroupBox1.Controls.Add(Me.LabelUnit3)
        Me.GroupBox1.Controls.Add(Me.LabelUnit4)
        Me.GroupBox1.Controls.Add(Me.TextRangeMin)
        Me.GroupBox1.Controls.Add(Me.TextUpperLimit)
        Me.GroupBox1.Controls.Add(Me.LabelUnit1)
        Me.GroupBox1.Controls.Add(Me.LabelUnit2)
        Me.GroupBox1.Controls.Add(Me.LabelUpperLimit)
        Me.GroupBox1.Controls.Add(Me.TextLowerLimit)
        Me.GroupBox1.Controls.Add(Me.TextRangeMax)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.LabelMax)
        Me.GroupBox1.Controls.Add(Me.LabelMin)
        Me.GroupBox1.Controls.Add(Me.LabelLowerLimit)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 74)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(417, 126)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "表示範囲設定"
        '
        'NumericADP
        '
        Me.NumericADP.Location = New System.Drawing.Point(338, 50)
        Me.NumericADP.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericADP.Name = "NumericADP"
        Me.NumericADP.Size = New System.Drawing.Size(60, 19)
        Me.NumericADP.TabIndex = 13
        '
        'ComboUnit
        '
        Me.ComboUnit.DropDownHeight = 200
        Me.ComboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUnit.FormattingEnabled = True
        Me.ComboUnit.IntegralHeight = False
        Me.ComboUnit.Items.AddRange(New Object() {"f", "p", "n", "μ", "m", "なし", "k", "M", "G", "T"})
        Me.ComboUnit.Location = New System.Drawing.Point(338, 21)
        Me.ComboUnit.Name = "ComboUnit"
        Me.ComboUnit.Size = New System.Drawing.Size(60, 20)
        Me.ComboUnit.TabIndex = 12
        '
        'TextRangeMin
        '
        Me.TextRangeMin.Location = New System.Drawing.Point(91, 46)
        Me.TextRangeMin.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextRangeMin.MaxLength = 15
        Me.TextRangeMin.Name = "TextRangeMin"
        Me.TextRangeMin.Size = New System.Drawing.Size(102, 19)
        Me.TextRangeMin.TabIndex = 1
        '
        'TextUpperLimit
        '
        Me.TextUpperLimit.Location = New System.Drawing.Point(91, 72)
        Me.TextUpperLimit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextUpperLimit.Name = "TextUpperLimit"
        Me.TextUpperLimit.ReadOnly = True
        Me.TextUpperLimit.Size = New System.Drawing.Size(102, 19)
        Me.TextUpperLimit.TabIndex = 2
        '
        'LabelUpperLimit
        '
        Me.LabelUpperLimit.Location = New System.Drawing.Point(8, 67)
        Me.LabelUpperLimit.Name = "LabelUpperLimit"
        Me.LabelUpperLimit.Size = New System.Drawing.Size(72, 32)
        Me.LabelUpperLimit.TabIndex = 6
        Me.LabelUpperLimit.Text = "上限値"
        Me.LabelUpperLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextLowerLimit
        '
        Me.TextLowerLimit.Location = New System.Drawing.Point(91, 98)
        Me.TextLowerLimit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextLowerLimit.Name = "TextLowerLimit"
        Me.TextLowerLimit.ReadOnly = True
        Me.TextLowerLimit.Size = New System.Drawing.Size(102, 19)
        Me.TextLowerLimit.TabIndex = 3
        '
        'TextRangeMax
        '
        Me.TextRangeMax.Location = New System.Drawing.Point(91, 20)
        Me.TextRangeMax.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextRangeMax.MaxLength = 15
        Me.TextRangeMax.Name = "TextRangeMax"
        Me.TextRangeMax.Size = New System.Drawing.Size(102, 19)
        Me.TextRangeMax.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(234, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 32)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "小数点以下桁数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(234, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 32)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "補助単位"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMax
        '
        Me.LabelMax.Location = New System.Drawing.Point(8, 15)
        Me.LabelMax.Name = "LabelMax"
        Me.LabelMax.Size = New System.Drawing.Size(72, 32)
        Me.LabelMax.TabIndex = 4
        Me.LabelMax.Text = "最大値"
        Me.LabelMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelMin
        '
        Me.LabelMin.Location = New System.Drawing.Point(8, 42)
        Me.LabelMin.Name = "LabelMin"
        Me.LabelMin.Size = New System.Drawing.Size(72, 32)
        Me.LabelMin.TabIndex = 5
        Me.LabelMin.Text = "最小値"
        Me.LabelMin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelLowerLimit
        '
        Me.LabelLowerLimit.Location = New System.Drawing.Point(8, 94)
        Me.LabelLowerLimit.Name = "LabelLowerLimit"
        Me.LabelLowerLimit.Size = New System.Drawing.Size(72, 29)
        Me.LabelLowerLimit.TabIndex = 7
        Me.LabelLowerLimit.Text = "下限値"
        Me.LabelLowerLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonCopy
        '
        Me.ButtonCopy.Location = New System.Drawing.Point(314, 564)
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.Size = New System.Drawing.Size(112, 23)
        Me.ButtonCopy.TabIndex = 7
        Me.ButtonCopy.Text = "設定コピー"
        Me.ButtonCopy.UseVisualStyleBackColor = True
        '
        'ControlGraphPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ButtonCopy)
        Me.Controls.Add(Me.Group1)
        Me.Controls.Add(Me.CheckThisItem)
        Me.Controls.Add(Me.Group5)
        Me.Controls.Add(Me.Group4)
        Me.Controls.Add(Me.Group3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Group2)
        Me.Controls.Add(Me.ButtonItemDelete)
        Me.Name = "ControlGraphPage"
        Me.Size = New System.Drawing.Size(440, 593)
        Me.Group4.ResumeLayout(False)
        Me.Group4.PerformLayout()
        Me.Group3.ResumeLayout(False)
        Me.Group3.PerformLayout()
        CType(Me.NumericSubDivisionNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericDivisionNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Group5.ResumeLayout(False)
        CType(Me.PictureGraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericMarkerSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericLineThickness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericADP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Group4 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonLimitColor As System.Windows.Forms.Button
    Friend WithEvents CheckLimit As System.Windows.Forms.CheckBox
    Friend WithEvents Group3 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonGaugeLineColor As System.Windows.Forms.Button
    Friend WithEvents ButtonGaugeBackColor As System.Windows.Forms.Button
    Friend WithEvents CheckGauge As System.Windows.Forms.CheckBox
    Friend WithEvents LabelDivisionNumber As System.Windows.Forms.Label
    Friend WithEvents LabelSubDivisionNumber As System.Windows.Forms.Label
    Friend WithEvents Group2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelUnit4 As System.Windows.Forms.Label
    Friend WithEvents LabelUnit3 As System.Windows.Forms.Label
    Friend WithEvents LabelUnit2 As System.Windows.Forms.Label
    Friend WithEvents LabelUnit1 As System.Windows.Forms.Label
    Friend WithEvents NumericSubDivisionNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericDivisionNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents Group5 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureGraph As System.Windows.Forms.PictureBox
    Friend WithEvents NumericMarkerSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericLineThickness As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboMarkerType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMarkerSize As System.Windows.Forms.Label
    Friend WithEvents LabelMarkType As System.Windows.Forms.Label
    Friend WithEvents ComboLineType As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonGraphLineColor As System.Windows.Forms.Button
    Friend WithEvents LabelLineType As System.Windows.Forms.Label
    Friend WithEvents LabelLineThickness As System.Windows.Forms.Label
    Friend WithEvents CheckThisItem As System.Windows.Forms.CheckBox
    Friend WithEvents Group1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextItemName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonItemDelete As System.Windows.Forms.Button
    Friend WithEvents ComboDisplayType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDisplayType As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextRangeMin As System.Windows.Forms.TextBox
    Friend WithEvents TextUpperLimit As System.Windows.Forms.TextBox
    Friend WithEvents LabelUpperLimit As System.Windows.Forms.Label
    Friend WithEvents TextLowerLimit As System.Windows.Forms.TextBox
    Friend WithEvents TextRangeMax As System.Windows.Forms.TextBox
    Friend WithEvents LabelMax As System.Windows.Forms.Label
    Friend WithEvents LabelMin As System.Windows.Forms.Label
    Friend WithEvents LabelLowerLimit As System.Windows.Forms.Label
    Friend WithEvents NumericADP As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonCopy As System.Windows.Forms.Button
    Private ToolTip1 As System.Windows.Forms.ToolTip
End Class
