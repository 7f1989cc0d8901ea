namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class WaveGraphItemSetPanel
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region コンポーネント デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.grpGaugeColor = new System.Windows.Forms.GroupBox();
            this.btnGaugeColor = new ButtonLineStyleControl();
            this.chkSameGaugeColor = new System.Windows.Forms.CheckBox();
            this.grpValue = new System.Windows.Forms.GroupBox();
            this.cmbValueUnit = new System.Windows.Forms.ComboBox();
            this.numValueDigit = new System.Windows.Forms.NumericUpDown();
            this.chkAutoValue = new System.Windows.Forms.CheckBox();
            this.label16 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.grpArea = new System.Windows.Forms.GroupBox();
            this.grpUnit = new System.Windows.Forms.GroupBox();
            this.label18 = new System.Windows.Forms.Label();
            this.chkAutoUnit = new System.Windows.Forms.CheckBox();
            this.txtUnitValue = new System.Windows.Forms.TextBox();
            this.chkAuto = new System.Windows.Forms.CheckBox();
            this.txtMax = new System.Windows.Forms.TextBox();
            this.txtMin = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.grpRefLine2 = new System.Windows.Forms.GroupBox();
            this.lstRefLineStyle2 = new System.Windows.Forms.ListBox();
            this.label4 = new System.Windows.Forms.Label();
            this.btnRefColor2 = new ButtonLineStyleControl();
            this.picRefLine2 = new System.Windows.Forms.PictureBox();
            this.txtRefValue2 = new System.Windows.Forms.TextBox();
            this.chkRefLine2 = new System.Windows.Forms.CheckBox();
            this.grpRefLine1 = new System.Windows.Forms.GroupBox();
            this.lstRefLineStyle1 = new System.Windows.Forms.ListBox();
            this.label3 = new System.Windows.Forms.Label();
            this.btnRefColor1 = new ButtonLineStyleControl();
            this.picRefLine1 = new System.Windows.Forms.PictureBox();
            this.txtRefValue1 = new System.Windows.Forms.TextBox();
            this.chkRefLine1 = new System.Windows.Forms.CheckBox();
            this.grpGrid = new System.Windows.Forms.GroupBox();
            this.lstGridLineStyle = new System.Windows.Forms.ListBox();
            this.btnGridColor = new ButtonLineStyleControl();
            this.picGrid = new System.Windows.Forms.PictureBox();
            this.chkGrid = new System.Windows.Forms.CheckBox();
            this.grpGaugeColor.SuspendLayout();
            this.grpValue.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numValueDigit)).BeginInit();
            this.grpArea.SuspendLayout();
            this.grpUnit.SuspendLayout();
            this.grpRefLine2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picRefLine2)).BeginInit();
            this.grpRefLine1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picRefLine1)).BeginInit();
            this.grpGrid.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // grpGaugeColor
            // 
            this.grpGaugeColor.Controls.Add(this.btnGaugeColor);
            this.grpGaugeColor.Controls.Add(this.chkSameGaugeColor);
            this.grpGaugeColor.Location = new System.Drawing.Point(210, 399);
            this.grpGaugeColor.Name = "grpGaugeColor";
            this.grpGaugeColor.Size = new System.Drawing.Size(190, 74);
            this.grpGaugeColor.TabIndex = 5;
            this.grpGaugeColor.TabStop = false;
            this.grpGaugeColor.Text = "目盛色";
            // 
            // btnGaugeColor
            // 
            this.btnGaugeColor.Color = System.Drawing.Color.White;
            this.btnGaugeColor.LineStyle = 0;
            this.btnGaugeColor.Location = new System.Drawing.Point(15, 45);
            this.btnGaugeColor.Name = "btnGaugeColor";
            this.btnGaugeColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnGaugeColor.Size = new System.Drawing.Size(161, 23);
            this.btnGaugeColor.TabIndex = 1;
            this.btnGaugeColor.Text = "色変更";
            this.btnGaugeColor.UseVisualStyleBackColor = true;
            // 
            // chkSameGaugeColor
            // 
            this.chkSameGaugeColor.AutoSize = true;
            this.chkSameGaugeColor.Location = new System.Drawing.Point(6, 18);
            this.chkSameGaugeColor.Name = "chkSameGaugeColor";
            this.chkSameGaugeColor.Size = new System.Drawing.Size(125, 16);
            this.chkSameGaugeColor.TabIndex = 0;
            this.chkSameGaugeColor.Text = "グリッドと同じ色にする";
            this.chkSameGaugeColor.UseVisualStyleBackColor = true;
            this.chkSameGaugeColor.CheckedChanged += new System.EventHandler(this.Switch_CheckedChanged);
            // 
            // grpValue
            // 
            this.grpValue.Controls.Add(this.cmbValueUnit);
            this.grpValue.Controls.Add(this.numValueDigit);
            this.grpValue.Controls.Add(this.chkAutoValue);
            this.grpValue.Controls.Add(this.label16);
            this.grpValue.Controls.Add(this.label17);
            this.grpValue.Location = new System.Drawing.Point(8, 174);
            this.grpValue.Name = "grpValue";
            this.grpValue.Size = new System.Drawing.Size(190, 100);
            this.grpValue.TabIndex = 1;
            this.grpValue.TabStop = false;
            this.grpValue.Text = "数値設定";
            // 
            // cmbValueUnit
            // 
            this.cmbValueUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbValueUnit.FormattingEnabled = true;
            this.cmbValueUnit.Items.AddRange(new object[] {
            "無し",
            "G",
            "M",
            "k",
            "m",
            "μ"});
            this.cmbValueUnit.Location = new System.Drawing.Point(119, 68);
            this.cmbValueUnit.Name = "cmbValueUnit";
            this.cmbValueUnit.Size = new System.Drawing.Size(65, 20);
            this.cmbValueUnit.TabIndex = 4;
            // 
            // numValueDigit
            // 
            this.numValueDigit.Location = new System.Drawing.Point(136, 43);
            this.numValueDigit.Maximum = new decimal(new int[] {
            4,
            0,
            0,
            0});
            this.numValueDigit.Name = "numValueDigit";
            this.numValueDigit.Size = new System.Drawing.Size(48, 19);
            this.numValueDigit.TabIndex = 2;
            // 
            // chkAutoValue
            // 
            this.chkAutoValue.AutoSize = true;
            this.chkAutoValue.Location = new System.Drawing.Point(6, 18);
            this.chkAutoValue.Name = "chkAutoValue";
            this.chkAutoValue.Size = new System.Drawing.Size(48, 16);
            this.chkAutoValue.TabIndex = 0;
            this.chkAutoValue.Text = "自動";
            this.chkAutoValue.UseVisualStyleBackColor = true;
            this.chkAutoValue.CheckedChanged += new System.EventHandler(this.Switch_CheckedChanged);
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Location = new System.Drawing.Point(16, 72);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(53, 12);
            this.label16.TabIndex = 3;
            this.label16.Text = "補助単位";
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Location = new System.Drawing.Point(16, 46);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(89, 12);
            this.label17.TabIndex = 1;
            this.label17.Text = "小数点以下桁数";
            // 
            // grpArea
            // 
            this.grpArea.Controls.Add(this.grpUnit);
            this.grpArea.Controls.Add(this.chkAuto);
            this.grpArea.Controls.Add(this.txtMax);
            this.grpArea.Controls.Add(this.txtMin);
            this.grpArea.Controls.Add(this.label2);
            this.grpArea.Controls.Add(this.label1);
            this.grpArea.Location = new System.Drawing.Point(8, 3);
            this.grpArea.Name = "grpArea";
            this.grpArea.Size = new System.Drawing.Size(190, 165);
            this.grpArea.TabIndex = 0;
            this.grpArea.TabStop = false;
            this.grpArea.Text = "範囲設定";
            // 
            // grpUnit
            // 
            this.grpUnit.Controls.Add(this.label18);
            this.grpUnit.Controls.Add(this.chkAutoUnit);
            this.grpUnit.Controls.Add(this.txtUnitValue);
            this.grpUnit.Location = new System.Drawing.Point(6, 91);
            this.grpUnit.Name = "grpUnit";
            this.grpUnit.Size = new System.Drawing.Size(178, 68);
            this.grpUnit.TabIndex = 5;
            this.grpUnit.TabStop = false;
            this.grpUnit.Text = "目盛単位";
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Location = new System.Drawing.Point(14, 43);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(31, 12);
            this.label18.TabIndex = 1;
            this.label18.Text = "数値:";
            // 
            // chkAutoUnit
            // 
            this.chkAutoUnit.AutoSize = true;
            this.chkAutoUnit.Location = new System.Drawing.Point(6, 18);
            this.chkAutoUnit.Name = "chkAutoUnit";
            this.chkAutoUnit.Size = new System.Drawing.Size(48, 16);
            this.chkAutoUnit.TabIndex = 0;
            this.chkAutoUnit.Text = "自動";
            this.chkAutoUnit.UseVisualStyleBackColor = true;
            this.chkAutoUnit.CheckedChanged += new System.EventHandler(this.Switch_CheckedChanged);
            // 
            // txtUnitValue
            // 
            this.txtUnitValue.Location = new System.Drawing.Point(70, 40);
            this.txtUnitValue.MaxLength = 12;
            this.txtUnitValue.Name = "txtUnitValue";
            this.txtUnitValue.Size = new System.Drawing.Size(77, 19);
            this.txtUnitValue.TabIndex = 2;
            this.txtUnitValue.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.KeyPressRael);
            this.txtUnitValue.Leave += new System.EventHandler(this.TextLostFocus);
            // 
            // chkAuto
            // 
            this.chkAuto.AutoSize = true;
            this.chkAuto.Location = new System.Drawing.Point(6, 18);
            this.chkAuto.Name = "chkAuto";
            this.chkAuto.Size = new System.Drawing.Size(48, 16);
            this.chkAuto.TabIndex = 0;
            this.chkAuto.Text = "自動";
            this.chkAuto.UseVisualStyleBackColor = true;
            this.chkAuto.CheckedChanged += new System.EventHandler(this.Switch_CheckedChanged);
            // 
            // txtMax
            // 
            this.txtMax.Location = new System.Drawing.Point(76, 45);
            this.txtMax.MaxLength = 12;
            this.txtMax.Name = "txtMax";
            this.txtMax.Size = new System.Drawing.Size(77, 19);
            this.txtMax.TabIndex = 2;
            this.txtMax.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.KeyPressRael);
            this.txtMax.Leave += new System.EventHandler(this.TextLostFocus);
            // 
            // txtMin
            // 
            this.txtMin.Location = new System.Drawing.Point(76, 69);
            this.txtMin.MaxLength = 12;
            this.txtMin.Name = "txtMin";
            this.txtMin.Size = new System.Drawing.Size(77, 19);
            this.txtMin.TabIndex = 4;
            this.txtMin.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.KeyPressRael);
            this.txtMin.Leave += new System.EventHandler(this.TextLostFocus);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(19, 72);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(25, 12);
            this.label2.TabIndex = 3;
            this.label2.Text = "Min:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(19, 46);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(28, 12);
            this.label1.TabIndex = 1;
            this.label1.Text = "Max:";
            // 
            // grpRefLine2
            // 
            this.grpRefLine2.Controls.Add(this.lstRefLineStyle2);
            this.grpRefLine2.Controls.Add(this.label4);
            this.grpRefLine2.Controls.Add(this.btnRefColor2);
            this.grpRefLine2.Controls.Add(this.picRefLine2);
            this.grpRefLine2.Controls.Add(this.txtRefValue2);
            this.grpRefLine2.Controls.Add(this.chkRefLine2);
            this.grpRefLine2.Location = new System.Drawing.Point(210, 201);
            this.grpRefLine2.Name = "grpRefLine2";
            this.grpRefLine2.Size = new System.Drawing.Size(190, 192);
            this.grpRefLine2.TabIndex = 4;
            this.grpRefLine2.TabStop = false;
            this.grpRefLine2.Text = "基準線２";
            // 
            // lstRefLineStyle2
            // 
            this.lstRefLineStyle2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.lstRefLineStyle2.FormattingEnabled = true;
            this.lstRefLineStyle2.ItemHeight = 12;
            this.lstRefLineStyle2.Items.AddRange(new object[] {
            "A",
            "B",
            "C",
            "D",
            "E"});
            this.lstRefLineStyle2.Location = new System.Drawing.Point(16, 118);
            this.lstRefLineStyle2.Name = "lstRefLineStyle2";
            this.lstRefLineStyle2.Size = new System.Drawing.Size(160, 64);
            this.lstRefLineStyle2.TabIndex = 4;
            this.lstRefLineStyle2.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.lstLineStyle_DrawItem);
            this.lstRefLineStyle2.SelectedIndexChanged += new System.EventHandler(this.LstLineStyle_SelectedIndexChanged);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(13, 67);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(31, 12);
            this.label4.TabIndex = 1;
            this.label4.Text = "数値:";
            // 
            // btnRefColor2
            // 
            this.btnRefColor2.Color = System.Drawing.Color.White;
            this.btnRefColor2.LineStyle = 0;
            this.btnRefColor2.Location = new System.Drawing.Point(15, 89);
            this.btnRefColor2.Name = "btnRefColor2";
            this.btnRefColor2.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnRefColor2.Size = new System.Drawing.Size(161, 23);
            this.btnRefColor2.TabIndex = 3;
            this.btnRefColor2.Text = "色変更";
            this.btnRefColor2.UseVisualStyleBackColor = true;
            this.btnRefColor2.Click += new System.EventHandler(this.BtnGraphColor_Click);
            // 
            // picRefLine2
            // 
            this.picRefLine2.Location = new System.Drawing.Point(76, 13);
            this.picRefLine2.Name = "picRefLine2";
            this.picRefLine2.Size = new System.Drawing.Size(100, 40);
            this.picRefLine2.TabIndex = 1;
            this.picRefLine2.TabStop = false;
            this.picRefLine2.Paint += new System.Windows.Forms.PaintEventHandler(this.picDraw_Paint);
            // 
            // txtRefValue2
            // 
            this.txtRefValue2.Location = new System.Drawing.Point(77, 64);
            this.txtRefValue2.MaxLength = 12;
            this.txtRefValue2.Name = "txtRefValue2";
            this.txtRefValue2.Size = new System.Drawing.Size(77, 19);
            this.txtRefValue2.TabIndex = 2;
            this.txtRefValue2.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.KeyPressRael);
            this.txtRefValue2.Leave += new System.EventHandler(this.TextLostFocus);
            // 
            // chkRefLine2
            // 
            this.chkRefLine2.AutoSize = true;
            this.chkRefLine2.Location = new System.Drawing.Point(15, 18);
            this.chkRefLine2.Name = "chkRefLine2";
            this.chkRefLine2.Size = new System.Drawing.Size(48, 16);
            this.chkRefLine2.TabIndex = 0;
            this.chkRefLine2.Text = "表示";
            this.chkRefLine2.UseVisualStyleBackColor = true;
            this.chkRefLine2.CheckedChanged += new System.EventHandler(this.Switch_CheckedChanged);
            // 
            // grpRefLine1
            // 
            this.grpRefLine1.Controls.Add(this.lstRefLineStyle1);
            this.grpRefLine1.Controls.Add(this.label3);
            this.grpRefLine1.Controls.Add(this.btnRefColor1);
            this.grpRefLine1.Controls.Add(this.picRefLine1);
            this.grpRefLine1.Controls.Add(this.txtRefValue1);
            this.grpRefLine1.Controls.Add(this.chkRefLine1);
            this.grpRefLine1.Location = new System.Drawing.Point(210, 3);
            this.grpRefLine1.Name = "grpRefLine1";
            this.grpRefLine1.Size = new System.Drawing.Size(190, 192);
            this.grpRefLine1.TabIndex = 3;
            this.grpRefLine1.TabStop = false;
            this.grpRefLine1.Text = "基準線１";
            // 
            // lstRefLineStyle1
            // 
            this.lstRefLineStyle1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.lstRefLineStyle1.FormattingEnabled = true;
            this.lstRefLineStyle1.ItemHeight = 12;
            this.lstRefLineStyle1.Items.AddRange(new object[] {
            "A",
            "B",
            "C",
            "D",
            "E"});
            this.lstRefLineStyle1.Location = new System.Drawing.Point(16, 118);
            this.lstRefLineStyle1.Name = "lstRefLineStyle1";
            this.lstRefLineStyle1.Size = new System.Drawing.Size(160, 64);
            this.lstRefLineStyle1.TabIndex = 4;
            this.lstRefLineStyle1.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.lstLineStyle_DrawItem);
            this.lstRefLineStyle1.SelectedIndexChanged += new System.EventHandler(this.LstLineStyle_SelectedIndexChanged);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(13, 67);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(31, 12);
            this.label3.TabIndex = 1;
            this.label3.Text = "数値:";
            // 
            // btnRefColor1
            // 
            this.btnRefColor1.Color = System.Drawing.Color.White;
            this.btnRefColor1.LineStyle = 0;
            this.btnRefColor1.Location = new System.Drawing.Point(15, 89);
            this.btnRefColor1.Name = "btnRefColor1";
            this.btnRefColor1.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnRefColor1.Size = new System.Drawing.Size(161, 23);
            this.btnRefColor1.TabIndex = 3;
            this.btnRefColor1.Text = "色変更";
            this.btnRefColor1.UseVisualStyleBackColor = true;
            this.btnRefColor1.Click += new System.EventHandler(this.BtnGraphColor_Click);
            // 
            // picRefLine1
            // 
            this.picRefLine1.Location = new System.Drawing.Point(76, 13);
            this.picRefLine1.Name = "picRefLine1";
            this.picRefLine1.Size = new System.Drawing.Size(100, 40);
            this.picRefLine1.TabIndex = 1;
            this.picRefLine1.TabStop = false;
            this.picRefLine1.Paint += new System.Windows.Forms.PaintEventHandler(this.picDraw_Paint);
            // 
            // txtRefValue1
            // 
            this.txtRefValue1.Location = new System.Drawing.Point(77, 64);
            this.txtRefValue1.MaxLength = 12;
            this.txtRefValue1.Name = "txtRefValue1";
            this.txtRefValue1.Size = new System.Drawing.Size(77, 19);
            this.txtRefValue1.TabIndex = 2;
            this.txtRefValue1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.KeyPressRael);
            this.txtRefValue1.Leave += new System.EventHandler(this.TextLostFocus);
            // 
            // chkRefLine1
            // 
            this.chkRefLine1.AutoSize = true;
            this.chkRefLine1.Location = new System.Drawing.Point(15, 18);
            this.chkRefLine1.Name = "chkRefLine1";
            this.chkRefLine1.Size = new System.Drawing.Size(48, 16);
            this.chkRefLine1.TabIndex = 0;
            this.chkRefLine1.Text = "表示";
            this.chkRefLine1.UseVisualStyleBackColor = true;
            this.chkRefLine1.CheckedChanged += new System.EventHandler(this.Switch_CheckedChanged);
            // 
            // grpGrid
            // 
            this.grpGrid.Controls.Add(this.lstGridLineStyle);
            this.grpGrid.Controls.Add(this.btnGridColor);
            this.grpGrid.Controls.Add(this.picGrid);
            this.grpGrid.Controls.Add(this.chkGrid);
            this.grpGrid.Location = new System.Drawing.Point(8, 280);
            this.grpGrid.Name = "grpGrid";
            this.grpGrid.Size = new System.Drawing.Size(190, 171);
            this.grpGrid.TabIndex = 2;
            this.grpGrid.TabStop = false;
            this.grpGrid.Text = "グリッド";
            // 
            // lstGridLineStyle
            // 
            this.lstGridLineStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.lstGridLineStyle.FormattingEnabled = true;
            this.lstGridLineStyle.ItemHeight = 12;
            this.lstGridLineStyle.Items.AddRange(new object[] {
            "A",
            "B",
            "C",
            "D",
            "E"});
            this.lstGridLineStyle.Location = new System.Drawing.Point(15, 88);
            this.lstGridLineStyle.Name = "lstGridLineStyle";
            this.lstGridLineStyle.Size = new System.Drawing.Size(160, 64);
            this.lstGridLineStyle.TabIndex = 2;
            this.lstGridLineStyle.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.lstLineStyle_DrawItem);
            this.lstGridLineStyle.SelectedIndexChanged += new System.EventHandler(this.LstLineStyle_SelectedIndexChanged);
            // 
            // btnGridColor
            // 
            this.btnGridColor.Color = System.Drawing.Color.White;
            this.btnGridColor.LineStyle = 0;
            this.btnGridColor.Location = new System.Drawing.Point(14, 59);
            this.btnGridColor.Name = "btnGridColor";
            this.btnGridColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnGridColor.Size = new System.Drawing.Size(161, 23);
            this.btnGridColor.TabIndex = 1;
            this.btnGridColor.Text = "色変更";
            this.btnGridColor.UseVisualStyleBackColor = true;
            this.btnGridColor.Click += new System.EventHandler(this.BtnGraphColor_Click);
            // 
            // picGrid
            // 
            this.picGrid.Location = new System.Drawing.Point(76, 13);
            this.picGrid.Name = "picGrid";
            this.picGrid.Size = new System.Drawing.Size(100, 40);
            this.picGrid.TabIndex = 1;
            this.picGrid.TabStop = false;
            this.picGrid.Paint += new System.Windows.Forms.PaintEventHandler(this.picDraw_Paint);
            // 
            // chkGrid
            // 
            this.chkGrid.AutoSize = true;
            this.chkGrid.Location = new System.Drawing.Point(15, 18);
            this.chkGrid.Name = "chkGrid";
            this.chkGrid.Size = new System.Drawing.Size(48, 16);
            this.chkGrid.TabIndex = 0;
            this.chkGrid.Text = "表示";
            this.chkGrid.UseVisualStyleBackColor = true;
            this.chkGrid.CheckedChanged += new System.EventHandler(this.Switch_CheckedChanged);
            // 
            // WaveGraphItemSetPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpGaugeColor);
            this.Controls.Add(this.grpValue);
            this.Controls.Add(this.grpArea);
            this.Controls.Add(this.grpRefLine2);
            this.Controls.Add(this.grpRefLine1);
            this.Controls.Add(this.grpGrid);
            this.Name = "WaveGraphItemSetPanel";
            this.Size = new System.Drawing.Size(410, 482);
            this.Load += new System.EventHandler(this.WaveGraphItemSetPanel_Load);
            this.grpGaugeColor.ResumeLayout(false);
            this.grpGaugeColor.PerformLayout();
            this.grpValue.ResumeLayout(false);
            this.grpValue.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numValueDigit)).EndInit();
            this.grpArea.ResumeLayout(false);
            this.grpArea.PerformLayout();
            this.grpUnit.ResumeLayout(false);
            this.grpUnit.PerformLayout();
            this.grpRefLine2.ResumeLayout(false);
            this.grpRefLine2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picRefLine2)).EndInit();
            this.grpRefLine1.ResumeLayout(false);
            this.grpRefLine1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picRefLine1)).EndInit();
            this.grpGrid.ResumeLayout(false);
            this.grpGrid.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picGrid)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox grpGaugeColor;
        private ButtonLineStyleControl btnGaugeColor;
        private System.Windows.Forms.CheckBox chkSameGaugeColor;
        private System.Windows.Forms.GroupBox grpValue;
        private System.Windows.Forms.ComboBox cmbValueUnit;
        private System.Windows.Forms.NumericUpDown numValueDigit;
        private System.Windows.Forms.CheckBox chkAutoValue;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.GroupBox grpArea;
        private System.Windows.Forms.GroupBox grpUnit;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.CheckBox chkAutoUnit;
        private System.Windows.Forms.TextBox txtUnitValue;
        private System.Windows.Forms.CheckBox chkAuto;
        private System.Windows.Forms.TextBox txtMax;
        private System.Windows.Forms.TextBox txtMin;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox grpRefLine2;
        private System.Windows.Forms.ListBox lstRefLineStyle2;
        private System.Windows.Forms.Label label4;
        private ButtonLineStyleControl btnRefColor2;
        private System.Windows.Forms.PictureBox picRefLine2;
        private System.Windows.Forms.TextBox txtRefValue2;
        private System.Windows.Forms.CheckBox chkRefLine2;
        private System.Windows.Forms.GroupBox grpRefLine1;
        private System.Windows.Forms.ListBox lstRefLineStyle1;
        private System.Windows.Forms.Label label3;
        private ButtonLineStyleControl btnRefColor1;
        private System.Windows.Forms.PictureBox picRefLine1;
        private System.Windows.Forms.TextBox txtRefValue1;
        private System.Windows.Forms.CheckBox chkRefLine1;
        private System.Windows.Forms.GroupBox grpGrid;
        private System.Windows.Forms.ListBox lstGridLineStyle;
        private ButtonLineStyleControl btnGridColor;
        private System.Windows.Forms.PictureBox picGrid;
        private System.Windows.Forms.CheckBox chkGrid;
    }
}
