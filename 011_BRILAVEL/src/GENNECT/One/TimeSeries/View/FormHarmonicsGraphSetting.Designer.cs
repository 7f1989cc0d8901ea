namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormHarmonicsGraphSetting
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.tabControl = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.barPage1 = new BarGraphItemSetPanel();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.barPage2 = new BarGraphItemSetPanel();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.barPage3 = new BarGraphItemSetPanel();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.btnDegreeColor = new ButtonLineStyleControl();
            this.btnGuageColor = new ButtonLineStyleControl();
            this.btnSelectColor = new ButtonLineStyleControl();
            this.btnVectorColor = new ButtonLineStyleControl();
            this.btnCircleColor = new ButtonLineStyleControl();
            this.btnBackColor = new ButtonLineStyleControl();
            this.label2 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.tabPage5 = new System.Windows.Forms.TabPage();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.numPhase = new System.Windows.Forms.NumericUpDown();
            this.label11 = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.numOffnd = new System.Windows.Forms.NumericUpDown();
            this.label14 = new System.Windows.Forms.Label();
            this.grpILevel = new System.Windows.Forms.GroupBox();
            this.cmbILevel = new System.Windows.Forms.ComboBox();
            this.numILevel = new System.Windows.Forms.NumericUpDown();
            this.label9 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.grpULevel = new System.Windows.Forms.GroupBox();
            this.cmbULevel = new System.Windows.Forms.ComboBox();
            this.numULevel = new System.Windows.Forms.NumericUpDown();
            this.label7 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.grpPLevel = new System.Windows.Forms.GroupBox();
            this.cmbPLevel = new System.Windows.Forms.ComboBox();
            this.numPLevel = new System.Windows.Forms.NumericUpDown();
            this.label13 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.chkAuto = new System.Windows.Forms.CheckBox();
            this.tabPage6 = new System.Windows.Forms.TabPage();
            this.grpDisplaySize = new System.Windows.Forms.GroupBox();
            this.numDisplayHeight = new System.Windows.Forms.NumericUpDown();
            this.numDisplayWidth = new System.Windows.Forms.NumericUpDown();
            this.label26 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.grpTextSize = new System.Windows.Forms.GroupBox();
            this.grpTextSize3 = new System.Windows.Forms.GroupBox();
            this.radTextHarmonicsListSmall = new System.Windows.Forms.RadioButton();
            this.radTextHarmonicsListDefault = new System.Windows.Forms.RadioButton();
            this.radTextHarmonicsListMidium = new System.Windows.Forms.RadioButton();
            this.radTextHarmonicsListBig = new System.Windows.Forms.RadioButton();
            this.grpTextSize2 = new System.Windows.Forms.GroupBox();
            this.radTextVectorSmall = new System.Windows.Forms.RadioButton();
            this.radTextVectorDefault = new System.Windows.Forms.RadioButton();
            this.radTextVectorMidium = new System.Windows.Forms.RadioButton();
            this.radTextVectorBig = new System.Windows.Forms.RadioButton();
            this.grpTextSize1 = new System.Windows.Forms.GroupBox();
            this.radTextHarmonicsSmall = new System.Windows.Forms.RadioButton();
            this.radTextHarmonicsDefault = new System.Windows.Forms.RadioButton();
            this.radTextHarmonicsMidium = new System.Windows.Forms.RadioButton();
            this.radTextHarmonicsBig = new System.Windows.Forms.RadioButton();
            this.chkGraphCursorLineDisplay = new System.Windows.Forms.CheckBox();
            this.chkGraphCursorSeparately = new System.Windows.Forms.CheckBox();
            this.chkGraphSideSame = new System.Windows.Forms.CheckBox();
            this.chkGraphZeroFix = new System.Windows.Forms.CheckBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnInit = new System.Windows.Forms.Button();
            this.btnUpdate = new System.Windows.Forms.Button();
            this.tabControl.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.tabPage3.SuspendLayout();
            this.tabPage4.SuspendLayout();
            this.tabPage5.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numPhase)).BeginInit();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numOffnd)).BeginInit();
            this.grpILevel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numILevel)).BeginInit();
            this.grpULevel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numULevel)).BeginInit();
            this.grpPLevel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numPLevel)).BeginInit();
            this.tabPage6.SuspendLayout();
            this.grpDisplaySize.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayHeight)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayWidth)).BeginInit();
            this.grpTextSize.SuspendLayout();
            this.grpTextSize3.SuspendLayout();
            this.grpTextSize2.SuspendLayout();
            this.grpTextSize1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tabControl
            // 
            this.tabControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tabControl.Controls.Add(this.tabPage1);
            this.tabControl.Controls.Add(this.tabPage2);
            this.tabControl.Controls.Add(this.tabPage3);
            this.tabControl.Controls.Add(this.tabPage4);
            this.tabControl.Controls.Add(this.tabPage5);
            this.tabControl.Controls.Add(this.tabPage6);
            this.tabControl.Location = new System.Drawing.Point(12, 12);
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedIndex = 0;
            this.tabControl.Size = new System.Drawing.Size(357, 445);
            this.tabControl.TabIndex = 0;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.barPage1);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(349, 419);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Bar上段";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // barPage1
            // 
            this.barPage1.Location = new System.Drawing.Point(5, 5);
            this.barPage1.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.barPage1.Name = "barPage1";
            this.barPage1.Size = new System.Drawing.Size(340, 410);
            this.barPage1.TabIndex = 0;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.barPage2);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(349, 419);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Bar中段";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // barPage2
            // 
            this.barPage2.Location = new System.Drawing.Point(5, 5);
            this.barPage2.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.barPage2.Name = "barPage2";
            this.barPage2.Size = new System.Drawing.Size(340, 410);
            this.barPage2.TabIndex = 1;
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.barPage3);
            this.tabPage3.Location = new System.Drawing.Point(4, 22);
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Size = new System.Drawing.Size(349, 419);
            this.tabPage3.TabIndex = 2;
            this.tabPage3.Text = "Bar下段";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // barPage3
            // 
            this.barPage3.Location = new System.Drawing.Point(5, 5);
            this.barPage3.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.barPage3.Name = "barPage3";
            this.barPage3.Size = new System.Drawing.Size(340, 410);
            this.barPage3.TabIndex = 1;
            // 
            // tabPage4
            // 
            this.tabPage4.Controls.Add(this.btnDegreeColor);
            this.tabPage4.Controls.Add(this.btnGuageColor);
            this.tabPage4.Controls.Add(this.btnSelectColor);
            this.tabPage4.Controls.Add(this.btnVectorColor);
            this.tabPage4.Controls.Add(this.btnCircleColor);
            this.tabPage4.Controls.Add(this.btnBackColor);
            this.tabPage4.Controls.Add(this.label2);
            this.tabPage4.Controls.Add(this.label4);
            this.tabPage4.Controls.Add(this.label6);
            this.tabPage4.Controls.Add(this.label3);
            this.tabPage4.Controls.Add(this.label5);
            this.tabPage4.Controls.Add(this.label1);
            this.tabPage4.Location = new System.Drawing.Point(4, 22);
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.Size = new System.Drawing.Size(349, 419);
            this.tabPage4.TabIndex = 3;
            this.tabPage4.Text = "ベクタ";
            this.tabPage4.UseVisualStyleBackColor = true;
            // 
            // btnDegreeColor
            // 
            this.btnDegreeColor.Color = System.Drawing.Color.Black;
            this.btnDegreeColor.LineStyle = 0;
            this.btnDegreeColor.Location = new System.Drawing.Point(208, 182);
            this.btnDegreeColor.Name = "btnDegreeColor";
            this.btnDegreeColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnDegreeColor.Size = new System.Drawing.Size(80, 23);
            this.btnDegreeColor.TabIndex = 6;
            this.btnDegreeColor.UseVisualStyleBackColor = true;
            // 
            // btnGuageColor
            // 
            this.btnGuageColor.Color = System.Drawing.Color.Black;
            this.btnGuageColor.LineStyle = 0;
            this.btnGuageColor.Location = new System.Drawing.Point(208, 149);
            this.btnGuageColor.Name = "btnGuageColor";
            this.btnGuageColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnGuageColor.Size = new System.Drawing.Size(80, 23);
            this.btnGuageColor.TabIndex = 5;
            this.btnGuageColor.UseVisualStyleBackColor = true;
            // 
            // btnSelectColor
            // 
            this.btnSelectColor.Color = System.Drawing.Color.Red;
            this.btnSelectColor.LineStyle = 0;
            this.btnSelectColor.Location = new System.Drawing.Point(208, 116);
            this.btnSelectColor.Name = "btnSelectColor";
            this.btnSelectColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnSelectColor.Size = new System.Drawing.Size(80, 23);
            this.btnSelectColor.TabIndex = 4;
            this.btnSelectColor.UseVisualStyleBackColor = true;
            // 
            // btnVectorColor
            // 
            this.btnVectorColor.Color = System.Drawing.Color.Black;
            this.btnVectorColor.LineStyle = 0;
            this.btnVectorColor.Location = new System.Drawing.Point(208, 83);
            this.btnVectorColor.Name = "btnVectorColor";
            this.btnVectorColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnVectorColor.Size = new System.Drawing.Size(80, 23);
            this.btnVectorColor.TabIndex = 3;
            this.btnVectorColor.UseVisualStyleBackColor = true;
            // 
            // btnCircleColor
            // 
            this.btnCircleColor.Color = System.Drawing.Color.Green;
            this.btnCircleColor.LineStyle = 0;
            this.btnCircleColor.Location = new System.Drawing.Point(208, 50);
            this.btnCircleColor.Name = "btnCircleColor";
            this.btnCircleColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnCircleColor.Size = new System.Drawing.Size(80, 23);
            this.btnCircleColor.TabIndex = 1;
            this.btnCircleColor.UseVisualStyleBackColor = true;
            // 
            // btnBackColor
            // 
            this.btnBackColor.Color = System.Drawing.SystemColors.Control;
            this.btnBackColor.LineStyle = 0;
            this.btnBackColor.Location = new System.Drawing.Point(208, 17);
            this.btnBackColor.Name = "btnBackColor";
            this.btnBackColor.SettingMode = ButtonLineStyleControl.Mode.ColorOnly;
            this.btnBackColor.Size = new System.Drawing.Size(80, 23);
            this.btnBackColor.TabIndex = 0;
            this.btnBackColor.UseVisualStyleBackColor = true;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(30, 22);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(41, 12);
            this.label2.TabIndex = 0;
            this.label2.Text = "背景色";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(30, 121);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(77, 12);
            this.label4.TabIndex = 0;
            this.label4.Text = "ベクター選択色";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(30, 187);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(65, 12);
            this.label6.TabIndex = 0;
            this.label6.Text = "次数文字色";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(30, 88);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(53, 12);
            this.label3.TabIndex = 0;
            this.label3.Text = "ベクター色";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(30, 154);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(65, 12);
            this.label5.TabIndex = 0;
            this.label5.Text = "目盛文字色";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(30, 55);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(51, 12);
            this.label1.TabIndex = 0;
            this.label1.Text = "円の線色";
            // 
            // tabPage5
            // 
            this.tabPage5.Controls.Add(this.groupBox1);
            this.tabPage5.Location = new System.Drawing.Point(4, 22);
            this.tabPage5.Name = "tabPage5";
            this.tabPage5.Size = new System.Drawing.Size(349, 419);
            this.tabPage5.TabIndex = 4;
            this.tabPage5.Text = "共通";
            this.tabPage5.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.groupBox3);
            this.groupBox1.Controls.Add(this.groupBox2);
            this.groupBox1.Controls.Add(this.grpILevel);
            this.groupBox1.Controls.Add(this.grpULevel);
            this.groupBox1.Controls.Add(this.grpPLevel);
            this.groupBox1.Controls.Add(this.chkAuto);
            this.groupBox1.Location = new System.Drawing.Point(10, 3);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(327, 413);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "測定値";
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.numPhase);
            this.groupBox3.Controls.Add(this.label11);
            this.groupBox3.Location = new System.Drawing.Point(15, 347);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(295, 51);
            this.groupBox3.TabIndex = 5;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Phase";
            // 
            // numPhase
            // 
            this.numPhase.Location = new System.Drawing.Point(163, 18);
            this.numPhase.Maximum = new decimal(new int[] {
            4,
            0,
            0,
            0});
            this.numPhase.Name = "numPhase";
            this.numPhase.Size = new System.Drawing.Size(64, 19);
            this.numPhase.TabIndex = 1;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(10, 22);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(89, 12);
            this.label11.TabIndex = 0;
            this.label11.Text = "小数点以下桁数";
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.numOffnd);
            this.groupBox2.Controls.Add(this.label14);
            this.groupBox2.Location = new System.Drawing.Point(15, 290);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(295, 51);
            this.groupBox2.TabIndex = 4;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "% Of fnd";
            // 
            // numOffnd
            // 
            this.numOffnd.Location = new System.Drawing.Point(163, 18);
            this.numOffnd.Maximum = new decimal(new int[] {
            4,
            0,
            0,
            0});
            this.numOffnd.Name = "numOffnd";
            this.numOffnd.Size = new System.Drawing.Size(64, 19);
            this.numOffnd.TabIndex = 1;
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(10, 22);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(89, 12);
            this.label14.TabIndex = 0;
            this.label14.Text = "小数点以下桁数";
            // 
            // grpILevel
            // 
            this.grpILevel.Controls.Add(this.cmbILevel);
            this.grpILevel.Controls.Add(this.numILevel);
            this.grpILevel.Controls.Add(this.label9);
            this.grpILevel.Controls.Add(this.label10);
            this.grpILevel.Location = new System.Drawing.Point(15, 207);
            this.grpILevel.Name = "grpILevel";
            this.grpILevel.Size = new System.Drawing.Size(295, 77);
            this.grpILevel.TabIndex = 3;
            this.grpILevel.TabStop = false;
            this.grpILevel.Text = "I Level";
            // 
            // cmbILevel
            // 
            this.cmbILevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbILevel.FormattingEnabled = true;
            this.cmbILevel.Items.AddRange(new object[] {
            "無し",
            "G",
            "M",
            "k",
            "m",
            "μ"});
            this.cmbILevel.Location = new System.Drawing.Point(163, 45);
            this.cmbILevel.Name = "cmbILevel";
            this.cmbILevel.Size = new System.Drawing.Size(64, 20);
            this.cmbILevel.TabIndex = 3;
            // 
            // numILevel
            // 
            this.numILevel.Location = new System.Drawing.Point(163, 18);
            this.numILevel.Maximum = new decimal(new int[] {
            4,
            0,
            0,
            0});
            this.numILevel.Name = "numILevel";
            this.numILevel.Size = new System.Drawing.Size(64, 19);
            this.numILevel.TabIndex = 1;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(10, 45);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(53, 12);
            this.label9.TabIndex = 2;
            this.label9.Text = "補助単位";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(10, 22);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(89, 12);
            this.label10.TabIndex = 0;
            this.label10.Text = "小数点以下桁数";
            // 
            // grpULevel
            // 
            this.grpULevel.Controls.Add(this.cmbULevel);
            this.grpULevel.Controls.Add(this.numULevel);
            this.grpULevel.Controls.Add(this.label7);
            this.grpULevel.Controls.Add(this.label8);
            this.grpULevel.Location = new System.Drawing.Point(15, 124);
            this.grpULevel.Name = "grpULevel";
            this.grpULevel.Size = new System.Drawing.Size(295, 77);
            this.grpULevel.TabIndex = 2;
            this.grpULevel.TabStop = false;
            this.grpULevel.Text = "U Level";
            // 
            // cmbULevel
            // 
            this.cmbULevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbULevel.FormattingEnabled = true;
            this.cmbULevel.Items.AddRange(new object[] {
            "無し",
            "G",
            "M",
            "k",
            "m",
            "μ"});
            this.cmbULevel.Location = new System.Drawing.Point(163, 45);
            this.cmbULevel.Name = "cmbULevel";
            this.cmbULevel.Size = new System.Drawing.Size(64, 20);
            this.cmbULevel.TabIndex = 3;
            // 
            // numULevel
            // 
            this.numULevel.Location = new System.Drawing.Point(163, 18);
            this.numULevel.Maximum = new decimal(new int[] {
            4,
            0,
            0,
            0});
            this.numULevel.Name = "numULevel";
            this.numULevel.Size = new System.Drawing.Size(64, 19);
            this.numULevel.TabIndex = 1;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(10, 45);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(53, 12);
            this.label7.TabIndex = 2;
            this.label7.Text = "補助単位";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(10, 22);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(89, 12);
            this.label8.TabIndex = 0;
            this.label8.Text = "小数点以下桁数";
            // 
            // grpPLevel
            // 
            this.grpPLevel.Controls.Add(this.cmbPLevel);
            this.grpPLevel.Controls.Add(this.numPLevel);
            this.grpPLevel.Controls.Add(this.label13);
            this.grpPLevel.Controls.Add(this.label12);
            this.grpPLevel.Location = new System.Drawing.Point(15, 41);
            this.grpPLevel.Name = "grpPLevel";
            this.grpPLevel.Size = new System.Drawing.Size(295, 77);
            this.grpPLevel.TabIndex = 1;
            this.grpPLevel.TabStop = false;
            this.grpPLevel.Text = "P Level";
            // 
            // cmbPLevel
            // 
            this.cmbPLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbPLevel.FormattingEnabled = true;
            this.cmbPLevel.Items.AddRange(new object[] {
            "無し",
            "G",
            "M",
            "k",
            "m",
            "μ"});
            this.cmbPLevel.Location = new System.Drawing.Point(163, 45);
            this.cmbPLevel.Name = "cmbPLevel";
            this.cmbPLevel.Size = new System.Drawing.Size(64, 20);
            this.cmbPLevel.TabIndex = 3;
            // 
            // numPLevel
            // 
            this.numPLevel.Location = new System.Drawing.Point(163, 18);
            this.numPLevel.Maximum = new decimal(new int[] {
            4,
            0,
            0,
            0});
            this.numPLevel.Name = "numPLevel";
            this.numPLevel.Size = new System.Drawing.Size(64, 19);
            this.numPLevel.TabIndex = 1;
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(10, 45);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(53, 12);
            this.label13.TabIndex = 2;
            this.label13.Text = "補助単位";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(10, 22);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(89, 12);
            this.label12.TabIndex = 0;
            this.label12.Text = "小数点以下桁数";
            // 
            // chkAuto
            // 
            this.chkAuto.AutoSize = true;
            this.chkAuto.Location = new System.Drawing.Point(10, 19);
            this.chkAuto.Name = "chkAuto";
            this.chkAuto.Size = new System.Drawing.Size(48, 16);
            this.chkAuto.TabIndex = 0;
            this.chkAuto.Text = "自動";
            this.chkAuto.UseVisualStyleBackColor = true;
            this.chkAuto.CheckedChanged += new System.EventHandler(this.chkAuto_CheckedChanged);
            // 
            // tabPage6
            // 
            this.tabPage6.Controls.Add(this.grpDisplaySize);
            this.tabPage6.Controls.Add(this.grpTextSize);
            this.tabPage6.Controls.Add(this.chkGraphCursorLineDisplay);
            this.tabPage6.Controls.Add(this.chkGraphCursorSeparately);
            this.tabPage6.Controls.Add(this.chkGraphSideSame);
            this.tabPage6.Controls.Add(this.chkGraphZeroFix);
            this.tabPage6.Location = new System.Drawing.Point(4, 22);
            this.tabPage6.Name = "tabPage6";
            this.tabPage6.Size = new System.Drawing.Size(349, 419);
            this.tabPage6.TabIndex = 5;
            this.tabPage6.Text = "その他";
            this.tabPage6.UseVisualStyleBackColor = true;
            // 
            // grpDisplaySize
            // 
            this.grpDisplaySize.Controls.Add(this.numDisplayHeight);
            this.grpDisplaySize.Controls.Add(this.numDisplayWidth);
            this.grpDisplaySize.Controls.Add(this.label26);
            this.grpDisplaySize.Controls.Add(this.label25);
            this.grpDisplaySize.Location = new System.Drawing.Point(13, 334);
            this.grpDisplaySize.Name = "grpDisplaySize";
            this.grpDisplaySize.Size = new System.Drawing.Size(323, 54);
            this.grpDisplaySize.TabIndex = 5;
            this.grpDisplaySize.TabStop = false;
            this.grpDisplaySize.Text = "画面サイズ";
            // 
            // numDisplayHeight
            // 
            this.numDisplayHeight.Location = new System.Drawing.Point(230, 23);
            this.numDisplayHeight.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            0});
            this.numDisplayHeight.Name = "numDisplayHeight";
            this.numDisplayHeight.Size = new System.Drawing.Size(58, 19);
            this.numDisplayHeight.TabIndex = 3;
            // 
            // numDisplayWidth
            // 
            this.numDisplayWidth.Location = new System.Drawing.Point(82, 23);
            this.numDisplayWidth.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            0});
            this.numDisplayWidth.Name = "numDisplayWidth";
            this.numDisplayWidth.Size = new System.Drawing.Size(58, 19);
            this.numDisplayWidth.TabIndex = 1;
            // 
            // label26
            // 
            this.label26.AutoSize = true;
            this.label26.Location = new System.Drawing.Point(167, 25);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(25, 12);
            this.label26.TabIndex = 2;
            this.label26.Text = "高さ";
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.Location = new System.Drawing.Point(17, 25);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(17, 12);
            this.label25.TabIndex = 0;
            this.label25.Text = "幅";
            // 
            // grpTextSize
            // 
            this.grpTextSize.Controls.Add(this.grpTextSize3);
            this.grpTextSize.Controls.Add(this.grpTextSize2);
            this.grpTextSize.Controls.Add(this.grpTextSize1);
            this.grpTextSize.Location = new System.Drawing.Point(13, 145);
            this.grpTextSize.Name = "grpTextSize";
            this.grpTextSize.Size = new System.Drawing.Size(323, 183);
            this.grpTextSize.TabIndex = 4;
            this.grpTextSize.TabStop = false;
            this.grpTextSize.Text = "文字の大きさ";
            // 
            // grpTextSize3
            // 
            this.grpTextSize3.Controls.Add(this.radTextHarmonicsListSmall);
            this.grpTextSize3.Controls.Add(this.radTextHarmonicsListDefault);
            this.grpTextSize3.Controls.Add(this.radTextHarmonicsListMidium);
            this.grpTextSize3.Controls.Add(this.radTextHarmonicsListBig);
            this.grpTextSize3.Location = new System.Drawing.Point(6, 121);
            this.grpTextSize3.Name = "grpTextSize3";
            this.grpTextSize3.Size = new System.Drawing.Size(311, 47);
            this.grpTextSize3.TabIndex = 1;
            this.grpTextSize3.TabStop = false;
            this.grpTextSize3.Text = "高調波リスト";
            // 
            // radTextHarmonicsListSmall
            // 
            this.radTextHarmonicsListSmall.AutoSize = true;
            this.radTextHarmonicsListSmall.Location = new System.Drawing.Point(232, 19);
            this.radTextHarmonicsListSmall.Name = "radTextHarmonicsListSmall";
            this.radTextHarmonicsListSmall.Size = new System.Drawing.Size(35, 16);
            this.radTextHarmonicsListSmall.TabIndex = 3;
            this.radTextHarmonicsListSmall.TabStop = true;
            this.radTextHarmonicsListSmall.Text = "小";
            this.radTextHarmonicsListSmall.UseVisualStyleBackColor = true;
            // 
            // radTextHarmonicsListDefault
            // 
            this.radTextHarmonicsListDefault.AutoSize = true;
            this.radTextHarmonicsListDefault.Location = new System.Drawing.Point(151, 19);
            this.radTextHarmonicsListDefault.Name = "radTextHarmonicsListDefault";
            this.radTextHarmonicsListDefault.Size = new System.Drawing.Size(47, 16);
            this.radTextHarmonicsListDefault.TabIndex = 2;
            this.radTextHarmonicsListDefault.TabStop = true;
            this.radTextHarmonicsListDefault.Text = "標準";
            this.radTextHarmonicsListDefault.UseVisualStyleBackColor = true;
            // 
            // radTextHarmonicsListMidium
            // 
            this.radTextHarmonicsListMidium.AutoSize = true;
            this.radTextHarmonicsListMidium.Location = new System.Drawing.Point(82, 19);
            this.radTextHarmonicsListMidium.Name = "radTextHarmonicsListMidium";
            this.radTextHarmonicsListMidium.Size = new System.Drawing.Size(35, 16);
            this.radTextHarmonicsListMidium.TabIndex = 1;
            this.radTextHarmonicsListMidium.TabStop = true;
            this.radTextHarmonicsListMidium.Text = "中";
            this.radTextHarmonicsListMidium.UseVisualStyleBackColor = true;
            // 
            // radTextHarmonicsListBig
            // 
            this.radTextHarmonicsListBig.AutoSize = true;
            this.radTextHarmonicsListBig.Location = new System.Drawing.Point(13, 19);
            this.radTextHarmonicsListBig.Name = "radTextHarmonicsListBig";
            this.radTextHarmonicsListBig.Size = new System.Drawing.Size(35, 16);
            this.radTextHarmonicsListBig.TabIndex = 0;
            this.radTextHarmonicsListBig.TabStop = true;
            this.radTextHarmonicsListBig.Text = "大";
            this.radTextHarmonicsListBig.UseVisualStyleBackColor = true;
            // 
            // grpTextSize2
            // 
            this.grpTextSize2.Controls.Add(this.radTextVectorSmall);
            this.grpTextSize2.Controls.Add(this.radTextVectorDefault);
            this.grpTextSize2.Controls.Add(this.radTextVectorMidium);
            this.grpTextSize2.Controls.Add(this.radTextVectorBig);
            this.grpTextSize2.Location = new System.Drawing.Point(6, 68);
            this.grpTextSize2.Name = "grpTextSize2";
            this.grpTextSize2.Size = new System.Drawing.Size(311, 47);
            this.grpTextSize2.TabIndex = 0;
            this.grpTextSize2.TabStop = false;
            this.grpTextSize2.Text = "ベクトル図";
            // 
            // radTextVectorSmall
            // 
            this.radTextVectorSmall.AutoSize = true;
            this.radTextVectorSmall.Location = new System.Drawing.Point(232, 19);
            this.radTextVectorSmall.Name = "radTextVectorSmall";
            this.radTextVectorSmall.Size = new System.Drawing.Size(35, 16);
            this.radTextVectorSmall.TabIndex = 3;
            this.radTextVectorSmall.TabStop = true;
            this.radTextVectorSmall.Text = "小";
            this.radTextVectorSmall.UseVisualStyleBackColor = true;
            // 
            // radTextVectorDefault
            // 
            this.radTextVectorDefault.AutoSize = true;
            this.radTextVectorDefault.Location = new System.Drawing.Point(151, 19);
            this.radTextVectorDefault.Name = "radTextVectorDefault";
            this.radTextVectorDefault.Size = new System.Drawing.Size(47, 16);
            this.radTextVectorDefault.TabIndex = 2;
            this.radTextVectorDefault.TabStop = true;
            this.radTextVectorDefault.Text = "標準";
            this.radTextVectorDefault.UseVisualStyleBackColor = true;
            // 
            // radTextVectorMidium
            // 
            this.radTextVectorMidium.AutoSize = true;
            this.radTextVectorMidium.Location = new System.Drawing.Point(82, 19);
            this.radTextVectorMidium.Name = "radTextVectorMidium";
            this.radTextVectorMidium.Size = new System.Drawing.Size(35, 16);
            this.radTextVectorMidium.TabIndex = 1;
            this.radTextVectorMidium.TabStop = true;
            this.radTextVectorMidium.Text = "中";
            this.radTextVectorMidium.UseVisualStyleBackColor = true;
            // 
            // radTextVectorBig
            // 
            this.radTextVectorBig.AutoSize = true;
            this.radTextVectorBig.Location = new System.Drawing.Point(13, 19);
            this.radTextVectorBig.Name = "radTextVectorBig";
            this.radTextVectorBig.Size = new System.Drawing.Size(35, 16);
            this.radTextVectorBig.TabIndex = 0;
            this.radTextVectorBig.TabStop = true;
            this.radTextVectorBig.Text = "大";
            this.radTextVectorBig.UseVisualStyleBackColor = true;
            // 
            // grpTextSize1
            // 
            this.grpTextSize1.Controls.Add(this.radTextHarmonicsSmall);
            this.grpTextSize1.Controls.Add(this.radTextHarmonicsDefault);
            this.grpTextSize1.Controls.Add(this.radTextHarmonicsMidium);
            this.grpTextSize1.Controls.Add(this.radTextHarmonicsBig);
            this.grpTextSize1.Location = new System.Drawing.Point(6, 18);
            this.grpTextSize1.Name = "grpTextSize1";
            this.grpTextSize1.Size = new System.Drawing.Size(311, 47);
            this.grpTextSize1.TabIndex = 0;
            this.grpTextSize1.TabStop = false;
            this.grpTextSize1.Text = "高調波グラフ";
            // 
            // radTextHarmonicsSmall
            // 
            this.radTextHarmonicsSmall.AutoSize = true;
            this.radTextHarmonicsSmall.Location = new System.Drawing.Point(232, 19);
            this.radTextHarmonicsSmall.Name = "radTextHarmonicsSmall";
            this.radTextHarmonicsSmall.Size = new System.Drawing.Size(35, 16);
            this.radTextHarmonicsSmall.TabIndex = 3;
            this.radTextHarmonicsSmall.TabStop = true;
            this.radTextHarmonicsSmall.Text = "小";
            this.radTextHarmonicsSmall.UseVisualStyleBackColor = true;
            // 
            // radTextHarmonicsDefault
            // 
            this.radTextHarmonicsDefault.AutoSize = true;
            this.radTextHarmonicsDefault.Location = new System.Drawing.Point(151, 19);
            this.radTextHarmonicsDefault.Name = "radTextHarmonicsDefault";
            this.radTextHarmonicsDefault.Size = new System.Drawing.Size(47, 16);
            this.radTextHarmonicsDefault.TabIndex = 2;
            this.radTextHarmonicsDefault.TabStop = true;
            this.radTextHarmonicsDefault.Text = "標準";
            this.radTextHarmonicsDefault.UseVisualStyleBackColor = true;
            // 
            // radTextHarmonicsMidium
            // 
            this.radTextHarmonicsMidium.AutoSize = true;
            this.radTextHarmonicsMidium.Location = new System.Drawing.Point(82, 19);
            this.radTextHarmonicsMidium.Name = "radTextHarmonicsMidium";
            this.radTextHarmonicsMidium.Size = new System.Drawing.Size(35, 16);
            this.radTextHarmonicsMidium.TabIndex = 1;
            this.radTextHarmonicsMidium.TabStop = true;
            this.radTextHarmonicsMidium.Text = "中";
            this.radTextHarmonicsMidium.UseVisualStyleBackColor = true;
            // 
            // radTextHarmonicsBig
            // 
            this.radTextHarmonicsBig.AutoSize = true;
            this.radTextHarmonicsBig.Location = new System.Drawing.Point(13, 19);
            this.radTextHarmonicsBig.Name = "radTextHarmonicsBig";
            this.radTextHarmonicsBig.Size = new System.Drawing.Size(35, 16);
            this.radTextHarmonicsBig.TabIndex = 0;
            this.radTextHarmonicsBig.TabStop = true;
            this.radTextHarmonicsBig.Text = "大";
            this.radTextHarmonicsBig.UseVisualStyleBackColor = true;
            // 
            // chkGraphCursorLineDisplay
            // 
            this.chkGraphCursorLineDisplay.Location = new System.Drawing.Point(13, 70);
            this.chkGraphCursorLineDisplay.Name = "chkGraphCursorLineDisplay";
            this.chkGraphCursorLineDisplay.Size = new System.Drawing.Size(317, 32);
            this.chkGraphCursorLineDisplay.TabIndex = 2;
            this.chkGraphCursorLineDisplay.Text = "高調波グラフのカーソル線を表示する";
            this.chkGraphCursorLineDisplay.UseVisualStyleBackColor = true;
            // 
            // chkGraphCursorSeparately
            // 
            this.chkGraphCursorSeparately.Location = new System.Drawing.Point(13, 38);
            this.chkGraphCursorSeparately.Name = "chkGraphCursorSeparately";
            this.chkGraphCursorSeparately.Size = new System.Drawing.Size(317, 32);
            this.chkGraphCursorSeparately.TabIndex = 1;
            this.chkGraphCursorSeparately.Text = "高調波グラフのカーソルの表示を個別切り替えにする";
            this.chkGraphCursorSeparately.UseVisualStyleBackColor = true;
            // 
            // chkGraphSideSame
            // 
            this.chkGraphSideSame.Location = new System.Drawing.Point(13, 102);
            this.chkGraphSideSame.Name = "chkGraphSideSame";
            this.chkGraphSideSame.Size = new System.Drawing.Size(323, 32);
            this.chkGraphSideSame.TabIndex = 3;
            this.chkGraphSideSame.Text = "高調波グラフの横方向拡大をすべてのグラフに対応させる";
            this.chkGraphSideSame.UseVisualStyleBackColor = true;
            // 
            // chkGraphZeroFix
            // 
            this.chkGraphZeroFix.Location = new System.Drawing.Point(13, 6);
            this.chkGraphZeroFix.Name = "chkGraphZeroFix";
            this.chkGraphZeroFix.Size = new System.Drawing.Size(317, 32);
            this.chkGraphZeroFix.TabIndex = 0;
            this.chkGraphZeroFix.Text = "高調波グラフ(レベル/含有率)を0固定する";
            this.chkGraphZeroFix.UseVisualStyleBackColor = true;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.Location = new System.Drawing.Point(120, 463);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 2;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(206, 463);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "キャンセル";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnInit
            // 
            this.btnInit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnInit.Location = new System.Drawing.Point(12, 463);
            this.btnInit.Name = "btnInit";
            this.btnInit.Size = new System.Drawing.Size(97, 23);
            this.btnInit.TabIndex = 1;
            this.btnInit.Text = "初期化";
            this.btnInit.UseVisualStyleBackColor = true;
            // 
            // btnUpdate
            // 
            this.btnUpdate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnUpdate.Location = new System.Drawing.Point(292, 463);
            this.btnUpdate.Name = "btnUpdate";
            this.btnUpdate.Size = new System.Drawing.Size(75, 23);
            this.btnUpdate.TabIndex = 4;
            this.btnUpdate.Text = "適用(&A)";
            this.btnUpdate.UseVisualStyleBackColor = true;
            // 
            // FormHarmonicsGraphSetting
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(381, 492);
            this.Controls.Add(this.btnUpdate);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnInit);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.tabControl);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormHarmonicsGraphSetting";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "設定";
            this.Load += new System.EventHandler(this.FormHarmonicsGraphSetting_Load);
            this.tabControl.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            this.tabPage3.ResumeLayout(false);
            this.tabPage4.ResumeLayout(false);
            this.tabPage4.PerformLayout();
            this.tabPage5.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numPhase)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numOffnd)).EndInit();
            this.grpILevel.ResumeLayout(false);
            this.grpILevel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numILevel)).EndInit();
            this.grpULevel.ResumeLayout(false);
            this.grpULevel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numULevel)).EndInit();
            this.grpPLevel.ResumeLayout(false);
            this.grpPLevel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numPLevel)).EndInit();
            this.tabPage6.ResumeLayout(false);
            this.grpDisplaySize.ResumeLayout(false);
            this.grpDisplaySize.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayHeight)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numDisplayWidth)).EndInit();
            this.grpTextSize.ResumeLayout(false);
            this.grpTextSize3.ResumeLayout(false);
            this.grpTextSize3.PerformLayout();
            this.grpTextSize2.ResumeLayout(false);
            this.grpTextSize2.PerformLayout();
            this.grpTextSize1.ResumeLayout(false);
            this.grpTextSize1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TabControl tabControl;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.TabPage tabPage3;
        private System.Windows.Forms.TabPage tabPage4;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button btnInit;
        private BarGraphItemSetPanel barPage1;
        private BarGraphItemSetPanel barPage2;
        private BarGraphItemSetPanel barPage3;
        private ButtonLineStyleControl btnBackColor;
        private ButtonLineStyleControl btnVectorColor;
        private ButtonLineStyleControl btnCircleColor;
        private ButtonLineStyleControl btnGuageColor;
        private ButtonLineStyleControl btnSelectColor;
        private ButtonLineStyleControl btnDegreeColor;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.TabPage tabPage5;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.GroupBox grpPLevel;
        private System.Windows.Forms.CheckBox chkAuto;
        private System.Windows.Forms.ComboBox cmbPLevel;
        private System.Windows.Forms.NumericUpDown numPLevel;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.NumericUpDown numPhase;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.NumericUpDown numOffnd;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.GroupBox grpILevel;
        private System.Windows.Forms.ComboBox cmbILevel;
        private System.Windows.Forms.NumericUpDown numILevel;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.GroupBox grpULevel;
        private System.Windows.Forms.ComboBox cmbULevel;
        private System.Windows.Forms.NumericUpDown numULevel;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TabPage tabPage6;
        private System.Windows.Forms.CheckBox chkGraphZeroFix;
        private System.Windows.Forms.GroupBox grpTextSize;
        private System.Windows.Forms.GroupBox grpTextSize3;
        private System.Windows.Forms.RadioButton radTextHarmonicsListSmall;
        private System.Windows.Forms.RadioButton radTextHarmonicsListDefault;
        private System.Windows.Forms.RadioButton radTextHarmonicsListMidium;
        private System.Windows.Forms.RadioButton radTextHarmonicsListBig;
        private System.Windows.Forms.GroupBox grpTextSize2;
        private System.Windows.Forms.RadioButton radTextVectorSmall;
        private System.Windows.Forms.RadioButton radTextVectorDefault;
        private System.Windows.Forms.RadioButton radTextVectorMidium;
        private System.Windows.Forms.RadioButton radTextVectorBig;
        private System.Windows.Forms.GroupBox grpTextSize1;
        private System.Windows.Forms.RadioButton radTextHarmonicsSmall;
        private System.Windows.Forms.RadioButton radTextHarmonicsDefault;
        private System.Windows.Forms.RadioButton radTextHarmonicsMidium;
        private System.Windows.Forms.RadioButton radTextHarmonicsBig;
        private System.Windows.Forms.GroupBox grpDisplaySize;
        private System.Windows.Forms.NumericUpDown numDisplayHeight;
        private System.Windows.Forms.NumericUpDown numDisplayWidth;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.CheckBox chkGraphSideSame;
        private System.Windows.Forms.CheckBox chkGraphCursorSeparately;
        private System.Windows.Forms.CheckBox chkGraphCursorLineDisplay;
        private System.Windows.Forms.Button btnUpdate;
    }
}
