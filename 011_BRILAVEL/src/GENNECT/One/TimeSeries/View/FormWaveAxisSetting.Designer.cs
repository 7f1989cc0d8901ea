namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormWaveAxisSetting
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

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        private void InitializeComponent()
        {
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnUpdate = new System.Windows.Forms.Button();
            this.btnInit = new System.Windows.Forms.Button();
            this.groupBox9 = new System.Windows.Forms.GroupBox();
            this.btnGaugeColor = new ButtonLineStyleControl();
            this.btnGraphColor = new ButtonLineStyleControl();
            this.btnCursorColorB = new ButtonLineStyleControl();
            this.btnCursorColorA = new ButtonLineStyleControl();
            this.btnCursorColorN = new ButtonLineStyleControl();
            this.btnBackColor = new ButtonLineStyleControl();
            this.label1 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.tabCtrl = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.wavLeft = new WaveGraphItemSetPanel();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.wavRight = new WaveGraphItemSetPanel();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.grpCursor = new System.Windows.Forms.GroupBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.numWidthCursorB = new System.Windows.Forms.NumericUpDown();
            this.numWidthCursorA = new System.Windows.Forms.NumericUpDown();
            this.numWidthCursor = new System.Windows.Forms.NumericUpDown();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.chkCursorTextWhite = new System.Windows.Forms.CheckBox();
            this.chkCursorLineAB = new System.Windows.Forms.CheckBox();
            this.chkCursorLineN = new System.Windows.Forms.CheckBox();
            this.chkSelectCursor = new System.Windows.Forms.CheckBox();
            this.groupBox19 = new System.Windows.Forms.GroupBox();
            this.numDisplayHeight = new System.Windows.Forms.NumericUpDown();
            this.numDisplayWidth = new System.Windows.Forms.NumericUpDown();
            this.label26 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.groupBox18 = new System.Windows.Forms.GroupBox();
            this.numGraphBorderWidth = new System.Windows.Forms.NumericUpDown();
            this.btnGraphBorderColor = new ButtonLineStyleControl();
            this.label24 = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.groupBox17 = new System.Windows.Forms.GroupBox();
            this.radTextSize4 = new System.Windows.Forms.RadioButton();
            this.radTextSize3 = new System.Windows.Forms.RadioButton();
            this.radTextSize2 = new System.Windows.Forms.RadioButton();
            this.radTextSize1 = new System.Windows.Forms.RadioButton();
            this.groupBox16 = new System.Windows.Forms.GroupBox();
            this.txtPointNumber = new System.Windows.Forms.TextBox();
            this.numEndPos = new System.Windows.Forms.NumericUpDown();
            this.numStartPos = new System.Windows.Forms.NumericUpDown();
            this.chkGaugeOff = new System.Windows.Forms.CheckBox();
            this.label23 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.groupBox9.SuspendLayout();
            this.tabCtrl.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.tabPage3.SuspendLayout();
            this.grpCursor.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numWidthCursorB)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numWidthCursorA)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numWidthCursor)).BeginInit();
            this.groupBox19.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayHeight)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayWidth)).BeginInit();
            this.groupBox18.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numGraphBorderWidth)).BeginInit();
            this.groupBox17.SuspendLayout();
            this.groupBox16.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numEndPos)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numStartPos)).BeginInit();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnOK.Location = new System.Drawing.Point(135, 552);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(100, 26);
            this.btnOK.TabIndex = 2;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(241, 552);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(100, 26);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "キャンセル";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnUpdate
            // 
            this.btnUpdate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnUpdate.Location = new System.Drawing.Point(347, 552);
            this.btnUpdate.Name = "btnUpdate";
            this.btnUpdate.Size = new System.Drawing.Size(100, 26);
            this.btnUpdate.TabIndex = 4;
            this.btnUpdate.Text = "適用(&A)";
            this.btnUpdate.UseVisualStyleBackColor = true;
            // 
            // btnInit
            // 
            this.btnInit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnInit.Location = new System.Drawing.Point(14, 552);
            this.btnInit.Name = "btnInit";
            this.btnInit.Size = new System.Drawing.Size(117, 26);
            this.btnInit.TabIndex = 1;
            this.btnInit.Text = "初期化";
            this.btnInit.UseVisualStyleBackColor = true;
            // 
            // groupBox9
            // 
            this.groupBox9.Controls.Add(this.btnGaugeColor);
            this.groupBox9.Controls.Add(this.btnGraphColor);
            this.groupBox9.Controls.Add(this.btnCursorColorB);
            this.groupBox9.Controls.Add(this.btnCursorColorA);
            this.groupBox9.Controls.Add(this.btnCursorColorN);
            this.groupBox9.Controls.Add(this.btnBackColor);
            this.groupBox9.Controls.Add(this.label1);
            this.groupBox9.Controls.Add(this.label10);
            this.groupBox9.Controls.Add(this.label13);
            this.groupBox9.Controls.Add(this.label12);
            this.groupBox9.Controls.Add(this.label11);
            this.groupBox9.Controls.Add(this.label9);
            this.groupBox9.Location = new System.Drawing.Point(10, 162);
            this.groupBox9.Name = "groupBox9";
            this.groupBox9.Size = new System.Drawing.Size(405, 104);
            this.groupBox9.TabIndex = 2;
            this.groupBox9.TabStop = false;
            this.groupBox9.Text = "色設定";
            // 
            // btnGaugeColor
            // 
            this.btnGaugeColor.Color = System.Drawing.Color.Black;
            this.btnGaugeColor.LineStyle = 0;
            this.btnGaugeColor.Location = new System.Drawing.Point(122, 73);
            this.btnGaugeColor.Name = "btnGaugeColor";
            this.btnGaugeColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnGaugeColor.Size = new System.Drawing.Size(80, 23);
            this.btnGaugeColor.TabIndex = 9;
            this.btnGaugeColor.UseVisualStyleBackColor = true;
            // 
            // btnGraphColor
            // 
            this.btnGraphColor.Color = System.Drawing.SystemColors.Window;
            this.btnGraphColor.LineStyle = 0;
            this.btnGraphColor.Location = new System.Drawing.Point(122, 44);
            this.btnGraphColor.Name = "btnGraphColor";
            this.btnGraphColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnGraphColor.Size = new System.Drawing.Size(80, 23);
            this.btnGraphColor.TabIndex = 5;
            this.btnGraphColor.UseVisualStyleBackColor = true;
            // 
            // btnCursorColorB
            // 
            this.btnCursorColorB.Color = System.Drawing.Color.Yellow;
            this.btnCursorColorB.LineStyle = 0;
            this.btnCursorColorB.Location = new System.Drawing.Point(311, 73);
            this.btnCursorColorB.Name = "btnCursorColorB";
            this.btnCursorColorB.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnCursorColorB.Size = new System.Drawing.Size(80, 23);
            this.btnCursorColorB.TabIndex = 11;
            this.btnCursorColorB.UseVisualStyleBackColor = true;
            // 
            // btnCursorColorA
            // 
            this.btnCursorColorA.Color = System.Drawing.Color.Yellow;
            this.btnCursorColorA.LineStyle = 0;
            this.btnCursorColorA.Location = new System.Drawing.Point(311, 44);
            this.btnCursorColorA.Name = "btnCursorColorA";
            this.btnCursorColorA.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnCursorColorA.Size = new System.Drawing.Size(80, 23);
            this.btnCursorColorA.TabIndex = 7;
            this.btnCursorColorA.UseVisualStyleBackColor = true;
            // 
            // btnCursorColorN
            // 
            this.btnCursorColorN.Color = System.Drawing.Color.Yellow;
            this.btnCursorColorN.LineStyle = 0;
            this.btnCursorColorN.Location = new System.Drawing.Point(311, 15);
            this.btnCursorColorN.Name = "btnCursorColorN";
            this.btnCursorColorN.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnCursorColorN.Size = new System.Drawing.Size(80, 23);
            this.btnCursorColorN.TabIndex = 3;
            this.btnCursorColorN.UseVisualStyleBackColor = true;
            // 
            // btnBackColor
            // 
            this.btnBackColor.Color = System.Drawing.SystemColors.Control;
            this.btnBackColor.LineStyle = 0;
            this.btnBackColor.Location = new System.Drawing.Point(122, 15);
            this.btnBackColor.Name = "btnBackColor";
            this.btnBackColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnBackColor.Size = new System.Drawing.Size(80, 23);
            this.btnBackColor.TabIndex = 1;
            this.btnBackColor.UseVisualStyleBackColor = true;
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(20, 69);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(99, 32);
            this.label1.TabIndex = 8;
            this.label1.Text = "横軸目盛色";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(20, 39);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(99, 32);
            this.label10.TabIndex = 4;
            this.label10.Text = "グラフ背景";
            this.label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(226, 78);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(51, 12);
            this.label13.TabIndex = 10;
            this.label13.Text = "カーソルB";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(226, 50);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(51, 12);
            this.label12.TabIndex = 6;
            this.label12.Text = "カーソルA";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(226, 21);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(43, 12);
            this.label11.TabIndex = 2;
            this.label11.Text = "カーソル";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(20, 20);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(29, 12);
            this.label9.TabIndex = 0;
            this.label9.Text = "背景";
            // 
            // tabCtrl
            // 
            this.tabCtrl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tabCtrl.Controls.Add(this.tabPage1);
            this.tabCtrl.Controls.Add(this.tabPage2);
            this.tabCtrl.Controls.Add(this.tabPage3);
            this.tabCtrl.Location = new System.Drawing.Point(10, 12);
            this.tabCtrl.Name = "tabCtrl";
            this.tabCtrl.SelectedIndex = 0;
            this.tabCtrl.Size = new System.Drawing.Size(437, 532);
            this.tabCtrl.TabIndex = 0;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.wavLeft);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(429, 506);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "左軸";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // wavLeft
            // 
            this.wavLeft.Location = new System.Drawing.Point(6, 6);
            this.wavLeft.Name = "wavLeft";
            this.wavLeft.Size = new System.Drawing.Size(410, 482);
            this.wavLeft.TabIndex = 0;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.wavRight);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(429, 506);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "右軸";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // wavRight
            // 
            this.wavRight.Location = new System.Drawing.Point(6, 6);
            this.wavRight.Name = "wavRight";
            this.wavRight.Size = new System.Drawing.Size(410, 482);
            this.wavRight.TabIndex = 0;
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.grpCursor);
            this.tabPage3.Controls.Add(this.groupBox19);
            this.tabPage3.Controls.Add(this.groupBox18);
            this.tabPage3.Controls.Add(this.groupBox17);
            this.tabPage3.Controls.Add(this.groupBox16);
            this.tabPage3.Controls.Add(this.groupBox9);
            this.tabPage3.Location = new System.Drawing.Point(4, 22);
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Size = new System.Drawing.Size(429, 506);
            this.tabPage3.TabIndex = 2;
            this.tabPage3.Text = "共通";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // grpCursor
            // 
            this.grpCursor.Controls.Add(this.groupBox1);
            this.grpCursor.Controls.Add(this.chkCursorTextWhite);
            this.grpCursor.Controls.Add(this.chkCursorLineAB);
            this.grpCursor.Controls.Add(this.chkCursorLineN);
            this.grpCursor.Controls.Add(this.chkSelectCursor);
            this.grpCursor.Location = new System.Drawing.Point(10, 388);
            this.grpCursor.Name = "grpCursor";
            this.grpCursor.Size = new System.Drawing.Size(405, 113);
            this.grpCursor.TabIndex = 5;
            this.grpCursor.TabStop = false;
            this.grpCursor.Text = "カーソル";
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.numWidthCursorB);
            this.groupBox1.Controls.Add(this.numWidthCursorA);
            this.groupBox1.Controls.Add(this.numWidthCursor);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Location = new System.Drawing.Point(249, 14);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(146, 84);
            this.groupBox1.TabIndex = 4;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "幅";
            // 
            // numWidthCursorB
            // 
            this.numWidthCursorB.Location = new System.Drawing.Point(95, 59);
            this.numWidthCursorB.Maximum = new decimal(new int[] { 5, 0, 0, 0 });
            this.numWidthCursorB.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.numWidthCursorB.Name = "numWidthCursorB";
            this.numWidthCursorB.Size = new System.Drawing.Size(39, 19);
            this.numWidthCursorB.TabIndex = 5;
            this.numWidthCursorB.Value = new decimal(new int[] { 1, 0, 0, 0 });
            // 
            // numWidthCursorA
            // 
            this.numWidthCursorA.Location = new System.Drawing.Point(95, 37);
            this.numWidthCursorA.Maximum = new decimal(new int[] { 5, 0, 0, 0 });
            this.numWidthCursorA.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.numWidthCursorA.Name = "numWidthCursorA";
            this.numWidthCursorA.Size = new System.Drawing.Size(39, 19);
            this.numWidthCursorA.TabIndex = 3;
            this.numWidthCursorA.Value = new decimal(new int[] { 1, 0, 0, 0 });
            // 
            // numWidthCursor
            // 
            this.numWidthCursor.Location = new System.Drawing.Point(95, 15);
            this.numWidthCursor.Maximum = new decimal(new int[] { 5, 0, 0, 0 });
            this.numWidthCursor.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.numWidthCursor.Name = "numWidthCursor";
            this.numWidthCursor.Size = new System.Drawing.Size(39, 19);
            this.numWidthCursor.TabIndex = 1;
            this.numWidthCursor.Value = new decimal(new int[] { 1, 0, 0, 0 });
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(12, 60);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(51, 12);
            this.label4.TabIndex = 4;
            this.label4.Text = "カーソルB";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(12, 39);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(51, 12);
            this.label3.TabIndex = 2;
            this.label3.Text = "カーソルA";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(12, 17);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(43, 12);
            this.label2.TabIndex = 0;
            this.label2.Text = "カーソル";
            // 
            // chkCursorTextWhite
            // 
            this.chkCursorTextWhite.Location = new System.Drawing.Point(28, 82);
            this.chkCursorTextWhite.Name = "chkCursorTextWhite";
            this.chkCursorTextWhite.Size = new System.Drawing.Size(218, 32);
            this.chkCursorTextWhite.TabIndex = 3;
            this.chkCursorTextWhite.Text = "A-B文字を白抜きにする";
            this.chkCursorTextWhite.UseVisualStyleBackColor = true;
            // 
            // chkCursorLineAB
            // 
            this.chkCursorLineAB.AutoSize = true;
            this.chkCursorLineAB.Location = new System.Drawing.Point(28, 66);
            this.chkCursorLineAB.Name = "chkCursorLineAB";
            this.chkCursorLineAB.Size = new System.Drawing.Size(148, 16);
            this.chkCursorLineAB.TabIndex = 2;
            this.chkCursorLineAB.Text = "A-Bカーソル線を表示する";
            this.chkCursorLineAB.UseVisualStyleBackColor = true;
            // 
            // chkCursorLineN
            // 
            this.chkCursorLineN.AutoSize = true;
            this.chkCursorLineN.Location = new System.Drawing.Point(28, 43);
            this.chkCursorLineN.Name = "chkCursorLineN";
            this.chkCursorLineN.Size = new System.Drawing.Size(150, 16);
            this.chkCursorLineN.TabIndex = 1;
            this.chkCursorLineN.Text = "標準カーソル線を表示する";
            this.chkCursorLineN.UseVisualStyleBackColor = true;
            // 
            // chkSelectCursor
            // 
            this.chkSelectCursor.Location = new System.Drawing.Point(28, 11);
            this.chkSelectCursor.Name = "chkSelectCursor";
            this.chkSelectCursor.Size = new System.Drawing.Size(162, 32);
            this.chkSelectCursor.TabIndex = 0;
            this.chkSelectCursor.Text = "選択カーソルを強調表示する";
            this.chkSelectCursor.UseVisualStyleBackColor = true;
            // 
            // groupBox19
            // 
            this.groupBox19.Controls.Add(this.numDisplayHeight);
            this.groupBox19.Controls.Add(this.numDisplayWidth);
            this.groupBox19.Controls.Add(this.label26);
            this.groupBox19.Controls.Add(this.label25);
            this.groupBox19.Location = new System.Drawing.Point(10, 330);
            this.groupBox19.Name = "groupBox19";
            this.groupBox19.Size = new System.Drawing.Size(405, 52);
            this.groupBox19.TabIndex = 4;
            this.groupBox19.TabStop = false;
            this.groupBox19.Text = "画面サイズ";
            // 
            // numDisplayHeight
            // 
            this.numDisplayHeight.Location = new System.Drawing.Point(303, 23);
            this.numDisplayHeight.Maximum = new decimal(new int[] { 10000, 0, 0, 0 });
            this.numDisplayHeight.Name = "numDisplayHeight";
            this.numDisplayHeight.Size = new System.Drawing.Size(70, 19);
            this.numDisplayHeight.TabIndex = 3;
            // 
            // numDisplayWidth
            // 
            this.numDisplayWidth.Location = new System.Drawing.Point(98, 23);
            this.numDisplayWidth.Maximum = new decimal(new int[] { 10000, 0, 0, 0 });
            this.numDisplayWidth.Name = "numDisplayWidth";
            this.numDisplayWidth.Size = new System.Drawing.Size(70, 19);
            this.numDisplayWidth.TabIndex = 1;
            // 
            // label26
            // 
            this.label26.AutoSize = true;
            this.label26.Location = new System.Drawing.Point(226, 25);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(25, 12);
            this.label26.TabIndex = 2;
            this.label26.Text = "高さ";
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.Location = new System.Drawing.Point(26, 25);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(17, 12);
            this.label25.TabIndex = 0;
            this.label25.Text = "幅";
            // 
            // groupBox18
            // 
            this.groupBox18.Controls.Add(this.numGraphBorderWidth);
            this.groupBox18.Controls.Add(this.btnGraphBorderColor);
            this.groupBox18.Controls.Add(this.label24);
            this.groupBox18.Controls.Add(this.label20);
            this.groupBox18.Location = new System.Drawing.Point(10, 272);
            this.groupBox18.Name = "groupBox18";
            this.groupBox18.Size = new System.Drawing.Size(405, 52);
            this.groupBox18.TabIndex = 3;
            this.groupBox18.TabStop = false;
            this.groupBox18.Text = "グラフ枠設定";
            // 
            // numGraphBorderWidth
            // 
            this.numGraphBorderWidth.Location = new System.Drawing.Point(323, 20);
            this.numGraphBorderWidth.Maximum = new decimal(new int[] { 10, 0, 0, 0 });
            this.numGraphBorderWidth.Name = "numGraphBorderWidth";
            this.numGraphBorderWidth.Size = new System.Drawing.Size(39, 19);
            this.numGraphBorderWidth.TabIndex = 3;
            // 
            // btnGraphBorderColor
            // 
            this.btnGraphBorderColor.Color = System.Drawing.Color.Black;
            this.btnGraphBorderColor.LineStyle = 0;
            this.btnGraphBorderColor.Location = new System.Drawing.Point(122, 17);
            this.btnGraphBorderColor.Name = "btnGraphBorderColor";
            this.btnGraphBorderColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnGraphBorderColor.Size = new System.Drawing.Size(80, 23);
            this.btnGraphBorderColor.TabIndex = 1;
            this.btnGraphBorderColor.UseVisualStyleBackColor = true;
            // 
            // label24
            // 
            this.label24.Location = new System.Drawing.Point(226, 12);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(91, 32);
            this.label24.TabIndex = 2;
            this.label24.Text = "線の太さ";
            this.label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label20
            // 
            this.label20.Location = new System.Drawing.Point(20, 12);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(98, 32);
            this.label20.TabIndex = 0;
            this.label20.Text = "グラフ枠色";
            this.label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // groupBox17
            // 
            this.groupBox17.Controls.Add(this.radTextSize4);
            this.groupBox17.Controls.Add(this.radTextSize3);
            this.groupBox17.Controls.Add(this.radTextSize2);
            this.groupBox17.Controls.Add(this.radTextSize1);
            this.groupBox17.Location = new System.Drawing.Point(10, 109);
            this.groupBox17.Name = "groupBox17";
            this.groupBox17.Size = new System.Drawing.Size(405, 47);
            this.groupBox17.TabIndex = 1;
            this.groupBox17.TabStop = false;
            this.groupBox17.Text = "文字の大きさ";
            // 
            // radTextSize4
            // 
            this.radTextSize4.AutoSize = true;
            this.radTextSize4.Location = new System.Drawing.Point(310, 18);
            this.radTextSize4.Name = "radTextSize4";
            this.radTextSize4.Size = new System.Drawing.Size(35, 16);
            this.radTextSize4.TabIndex = 3;
            this.radTextSize4.Text = "小";
            this.radTextSize4.UseVisualStyleBackColor = true;
            // 
            // radTextSize3
            // 
            this.radTextSize3.AutoSize = true;
            this.radTextSize3.Checked = true;
            this.radTextSize3.Location = new System.Drawing.Point(208, 18);
            this.radTextSize3.Name = "radTextSize3";
            this.radTextSize3.Size = new System.Drawing.Size(47, 16);
            this.radTextSize3.TabIndex = 2;
            this.radTextSize3.TabStop = true;
            this.radTextSize3.Text = "標準";
            this.radTextSize3.UseVisualStyleBackColor = true;
            // 
            // radTextSize2
            // 
            this.radTextSize2.AutoSize = true;
            this.radTextSize2.Location = new System.Drawing.Point(118, 18);
            this.radTextSize2.Name = "radTextSize2";
            this.radTextSize2.Size = new System.Drawing.Size(35, 16);
            this.radTextSize2.TabIndex = 1;
            this.radTextSize2.Text = "中";
            this.radTextSize2.UseVisualStyleBackColor = true;
            // 
            // radTextSize1
            // 
            this.radTextSize1.AutoSize = true;
            this.radTextSize1.Location = new System.Drawing.Point(28, 18);
            this.radTextSize1.Name = "radTextSize1";
            this.radTextSize1.Size = new System.Drawing.Size(35, 16);
            this.radTextSize1.TabIndex = 0;
            this.radTextSize1.Text = "大";
            this.radTextSize1.UseVisualStyleBackColor = true;
            // 
            // groupBox16
            // 
            this.groupBox16.Controls.Add(this.txtPointNumber);
            this.groupBox16.Controls.Add(this.numEndPos);
            this.groupBox16.Controls.Add(this.numStartPos);
            this.groupBox16.Controls.Add(this.chkGaugeOff);
            this.groupBox16.Controls.Add(this.label23);
            this.groupBox16.Controls.Add(this.label22);
            this.groupBox16.Controls.Add(this.label21);
            this.groupBox16.Location = new System.Drawing.Point(10, 6);
            this.groupBox16.Name = "groupBox16";
            this.groupBox16.Size = new System.Drawing.Size(405, 97);
            this.groupBox16.TabIndex = 0;
            this.groupBox16.TabStop = false;
            this.groupBox16.Text = "横軸";
            // 
            // txtPointNumber
            // 
            this.txtPointNumber.Location = new System.Drawing.Point(153, 14);
            this.txtPointNumber.Name = "txtPointNumber";
            this.txtPointNumber.ReadOnly = true;
            this.txtPointNumber.Size = new System.Drawing.Size(70, 19);
            this.txtPointNumber.TabIndex = 1;
            // 
            // numEndPos
            // 
            this.numEndPos.Location = new System.Drawing.Point(252, 40);
            this.numEndPos.Maximum = new decimal(new int[] { 10000, 0, 0, 0 });
            this.numEndPos.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.numEndPos.Name = "numEndPos";
            this.numEndPos.Size = new System.Drawing.Size(70, 19);
            this.numEndPos.TabIndex = 5;
            this.numEndPos.Value = new decimal(new int[] { 1, 0, 0, 0 });
            // 
            // numStartPos
            // 
            this.numStartPos.Location = new System.Drawing.Point(153, 40);
            this.numStartPos.Maximum = new decimal(new int[] { 10000, 0, 0, 0 });
            this.numStartPos.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.numStartPos.Name = "numStartPos";
            this.numStartPos.Size = new System.Drawing.Size(70, 19);
            this.numStartPos.TabIndex = 3;
            this.numStartPos.Value = new decimal(new int[] { 1, 0, 0, 0 });
            // 
            // chkGaugeOff
            // 
            this.chkGaugeOff.AutoSize = true;
            this.chkGaugeOff.Location = new System.Drawing.Point(28, 70);
            this.chkGaugeOff.Name = "chkGaugeOff";
            this.chkGaugeOff.Size = new System.Drawing.Size(110, 16);
            this.chkGaugeOff.TabIndex = 6;
            this.chkGaugeOff.Text = "目盛を表示しない";
            this.chkGaugeOff.UseVisualStyleBackColor = true;
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Location = new System.Drawing.Point(229, 42);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(17, 12);
            this.label23.TabIndex = 4;
            this.label23.Text = "～";
            // 
            // label22
            // 
            this.label22.Location = new System.Drawing.Point(20, 32);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(121, 32);
            this.label22.TabIndex = 2;
            this.label22.Text = "表示範囲:";
            this.label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.Location = new System.Drawing.Point(20, 17);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(55, 12);
            this.label21.TabIndex = 0;
            this.label21.Text = "ポイント数:";
            // 
            // FormWaveAxisSetting
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(455, 590);
            this.Controls.Add(this.tabCtrl);
            this.Controls.Add(this.btnUpdate);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnInit);
            this.Controls.Add(this.btnOK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormWaveAxisSetting";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "縦軸の設定";
            this.Load += new System.EventHandler(this.FormWaveAxisSetting_Load);
            this.groupBox9.ResumeLayout(false);
            this.groupBox9.PerformLayout();
            this.tabCtrl.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            this.tabPage3.ResumeLayout(false);
            this.grpCursor.ResumeLayout(false);
            this.grpCursor.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numWidthCursorB)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numWidthCursorA)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numWidthCursor)).EndInit();
            this.groupBox19.ResumeLayout(false);
            this.groupBox19.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayHeight)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayWidth)).EndInit();
            this.groupBox18.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.numGraphBorderWidth)).EndInit();
            this.groupBox17.ResumeLayout(false);
            this.groupBox17.PerformLayout();
            this.groupBox16.ResumeLayout(false);
            this.groupBox16.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numEndPos)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numStartPos)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnUpdate;
        private System.Windows.Forms.Button btnInit;
        private System.Windows.Forms.GroupBox groupBox9;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label9;
        private ButtonLineStyleControl btnGraphColor;
        private ButtonLineStyleControl btnCursorColorB;
        private ButtonLineStyleControl btnCursorColorA;
        private ButtonLineStyleControl btnCursorColorN;
        private ButtonLineStyleControl btnBackColor;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label11;
        private ButtonLineStyleControl btnGraphBorderColor;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.TabControl tabCtrl;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.TabPage tabPage3;
        private System.Windows.Forms.GroupBox groupBox17;
        private System.Windows.Forms.RadioButton radTextSize4;
        private System.Windows.Forms.RadioButton radTextSize3;
        private System.Windows.Forms.RadioButton radTextSize2;
        private System.Windows.Forms.RadioButton radTextSize1;
        private System.Windows.Forms.GroupBox groupBox16;
        private System.Windows.Forms.NumericUpDown numEndPos;
        private System.Windows.Forms.NumericUpDown numStartPos;
        private System.Windows.Forms.CheckBox chkGaugeOff;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.GroupBox groupBox19;
        private System.Windows.Forms.NumericUpDown numDisplayHeight;
        private System.Windows.Forms.NumericUpDown numDisplayWidth;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.GroupBox groupBox18;
        private System.Windows.Forms.NumericUpDown numGraphBorderWidth;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.TextBox txtPointNumber;
        private System.Windows.Forms.TabPage tabPage1;
        private ButtonLineStyleControl btnGaugeColor;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox grpCursor;
        private System.Windows.Forms.CheckBox chkCursorLineAB;
        private System.Windows.Forms.CheckBox chkCursorLineN;
        private System.Windows.Forms.CheckBox chkSelectCursor;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.NumericUpDown numWidthCursorB;
        private System.Windows.Forms.NumericUpDown numWidthCursorA;
        private System.Windows.Forms.NumericUpDown numWidthCursor;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.CheckBox chkCursorTextWhite;
    }
}
