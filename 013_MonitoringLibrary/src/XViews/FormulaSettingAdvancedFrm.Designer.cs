namespace MonitoringLibrary.XViews
{
    partial class FormulaSettingAdvancedFrm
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
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormulaSettingAdvancedFrm));
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.groupBox_Operator = new System.Windows.Forms.GroupBox();
            this.button_divided = new System.Windows.Forms.Button();
            this.button_clear = new System.Windows.Forms.Button();
            this.button_DEL = new System.Windows.Forms.Button();
            this.button_BS = new System.Windows.Forms.Button();
            this.button_space = new System.Windows.Forms.Button();
            this.button_multiplied = new System.Windows.Forms.Button();
            this.button_comma = new System.Windows.Forms.Button();
            this.button_exponent = new System.Windows.Forms.Button();
            this.button_num9 = new System.Windows.Forms.Button();
            this.button_num8 = new System.Windows.Forms.Button();
            this.button_minus = new System.Windows.Forms.Button();
            this.button_num7 = new System.Windows.Forms.Button();
            this.button_num6 = new System.Windows.Forms.Button();
            this.button_num5 = new System.Windows.Forms.Button();
            this.button_parenthesis_R = new System.Windows.Forms.Button();
            this.button_plus = new System.Windows.Forms.Button();
            this.button_num4 = new System.Windows.Forms.Button();
            this.button_parenthesis_L = new System.Windows.Forms.Button();
            this.button_num3 = new System.Windows.Forms.Button();
            this.button_period = new System.Windows.Forms.Button();
            this.button_num2 = new System.Windows.Forms.Button();
            this.button_num0 = new System.Windows.Forms.Button();
            this.button_num1 = new System.Windows.Forms.Button();
            this.groupBox_Function = new System.Windows.Forms.GroupBox();
            this.button_ATAN2 = new System.Windows.Forms.Button();
            this.button_ATAN = new System.Windows.Forms.Button();
            this.button_ACOS = new System.Windows.Forms.Button();
            this.button_ASIN = new System.Windows.Forms.Button();
            this.button_TAN = new System.Windows.Forms.Button();
            this.button_COS = new System.Windows.Forms.Button();
            this.button_SIN = new System.Windows.Forms.Button();
            this.button_CBR = new System.Windows.Forms.Button();
            this.button_SQR = new System.Windows.Forms.Button();
            this.button_LOG = new System.Windows.Forms.Button();
            this.button_EXP = new System.Windows.Forms.Button();
            this.button_LN = new System.Windows.Forms.Button();
            this.button_FLOOR = new System.Windows.Forms.Button();
            this.button_ROUND = new System.Windows.Forms.Button();
            this.button_CEIL = new System.Windows.Forms.Button();
            this.button_PWR = new System.Windows.Forms.Button();
            this.button_ABS = new System.Windows.Forms.Button();
            this.label_FormulaName = new System.Windows.Forms.Label();
            this.comboBox_formula_select = new System.Windows.Forms.ComboBox();
            this.button_formula_input = new System.Windows.Forms.Button();
            this.label_formula = new System.Windows.Forms.Label();
            this.textBox_formula = new System.Windows.Forms.TextBox();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPageConstant = new System.Windows.Forms.TabPage();
            this.panel1 = new System.Windows.Forms.Panel();
            this.groupBox_ConstNum = new System.Windows.Forms.GroupBox();
            this.button_const_clear = new System.Windows.Forms.Button();
            this.button_const_DEL = new System.Windows.Forms.Button();
            this.button_const_BS = new System.Windows.Forms.Button();
            this.button_const_sign = new System.Windows.Forms.Button();
            this.button_const_exponent = new System.Windows.Forms.Button();
            this.button_const_num9 = new System.Windows.Forms.Button();
            this.button_const_num8 = new System.Windows.Forms.Button();
            this.button_const_num7 = new System.Windows.Forms.Button();
            this.button_const_num6 = new System.Windows.Forms.Button();
            this.button_const_num5 = new System.Windows.Forms.Button();
            this.button_const_num4 = new System.Windows.Forms.Button();
            this.button_const_num3 = new System.Windows.Forms.Button();
            this.button__const_period = new System.Windows.Forms.Button();
            this.button_const_num2 = new System.Windows.Forms.Button();
            this.button_const_num0 = new System.Windows.Forms.Button();
            this.button_const_num1 = new System.Windows.Forms.Button();
            this.textBox_p = new System.Windows.Forms.TextBox();
            this.textBox_h = new System.Windows.Forms.TextBox();
            this.label_p = new System.Windows.Forms.Label();
            this.label_h = new System.Windows.Forms.Label();
            this.textBox_o = new System.Windows.Forms.TextBox();
            this.textBox_g = new System.Windows.Forms.TextBox();
            this.label_o = new System.Windows.Forms.Label();
            this.label_g = new System.Windows.Forms.Label();
            this.textBox_n = new System.Windows.Forms.TextBox();
            this.textBox_f = new System.Windows.Forms.TextBox();
            this.label_n = new System.Windows.Forms.Label();
            this.label_f = new System.Windows.Forms.Label();
            this.textBox_m = new System.Windows.Forms.TextBox();
            this.textBox_e = new System.Windows.Forms.TextBox();
            this.label_m = new System.Windows.Forms.Label();
            this.label_e = new System.Windows.Forms.Label();
            this.textBox_l = new System.Windows.Forms.TextBox();
            this.textBox_d = new System.Windows.Forms.TextBox();
            this.button_p = new System.Windows.Forms.Button();
            this.button_h = new System.Windows.Forms.Button();
            this.label_l = new System.Windows.Forms.Label();
            this.label_d = new System.Windows.Forms.Label();
            this.button_o = new System.Windows.Forms.Button();
            this.button_g = new System.Windows.Forms.Button();
            this.textBox_k = new System.Windows.Forms.TextBox();
            this.textBox_c = new System.Windows.Forms.TextBox();
            this.button_n = new System.Windows.Forms.Button();
            this.button_f = new System.Windows.Forms.Button();
            this.label_k = new System.Windows.Forms.Label();
            this.label_c = new System.Windows.Forms.Label();
            this.button_m = new System.Windows.Forms.Button();
            this.button_e = new System.Windows.Forms.Button();
            this.textBox_j = new System.Windows.Forms.TextBox();
            this.textBox_b = new System.Windows.Forms.TextBox();
            this.button_l = new System.Windows.Forms.Button();
            this.button_d = new System.Windows.Forms.Button();
            this.label_j = new System.Windows.Forms.Label();
            this.label_b = new System.Windows.Forms.Label();
            this.button_k = new System.Windows.Forms.Button();
            this.button_c = new System.Windows.Forms.Button();
            this.textBox_i = new System.Windows.Forms.TextBox();
            this.button_j = new System.Windows.Forms.Button();
            this.textBox_a = new System.Windows.Forms.TextBox();
            this.label_i = new System.Windows.Forms.Label();
            this.button_b = new System.Windows.Forms.Button();
            this.button_i = new System.Windows.Forms.Button();
            this.label_a = new System.Windows.Forms.Label();
            this.button_a = new System.Windows.Forms.Button();
            this.tabPageChannel = new System.Windows.Forms.TabPage();
            this.panel2 = new System.Windows.Forms.Panel();
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.settingToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.manualToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.allClearToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.clearToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.buttonChSetting = new System.Windows.Forms.Button();
            this.buttonOK = new System.Windows.Forms.Button();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.groupBox_Operator.SuspendLayout();
            this.groupBox_Function.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPageConstant.SuspendLayout();
            this.panel1.SuspendLayout();
            this.groupBox_ConstNum.SuspendLayout();
            this.tabPageChannel.SuspendLayout();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.contextMenuStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer2
            // 
            resources.ApplyResources(this.splitContainer2, "splitContainer2");
            this.splitContainer2.Name = "splitContainer2";
            // 
            // splitContainer2.Panel1
            // 
            resources.ApplyResources(this.splitContainer2.Panel1, "splitContainer2.Panel1");
            this.splitContainer2.Panel1.Controls.Add(this.groupBox_Operator);
            this.splitContainer2.Panel1.Controls.Add(this.groupBox_Function);
            this.splitContainer2.Panel1.Controls.Add(this.label_FormulaName);
            this.splitContainer2.Panel1.Controls.Add(this.comboBox_formula_select);
            this.splitContainer2.Panel1.Controls.Add(this.button_formula_input);
            this.splitContainer2.Panel1.Controls.Add(this.label_formula);
            this.splitContainer2.Panel1.Controls.Add(this.textBox_formula);
            this.toolTip1.SetToolTip(this.splitContainer2.Panel1, resources.GetString("splitContainer2.Panel1.ToolTip"));
            // 
            // splitContainer2.Panel2
            // 
            resources.ApplyResources(this.splitContainer2.Panel2, "splitContainer2.Panel2");
            this.splitContainer2.Panel2.Controls.Add(this.tabControl1);
            this.toolTip1.SetToolTip(this.splitContainer2.Panel2, resources.GetString("splitContainer2.Panel2.ToolTip"));
            this.toolTip1.SetToolTip(this.splitContainer2, resources.GetString("splitContainer2.ToolTip"));
            // 
            // groupBox_Operator
            // 
            resources.ApplyResources(this.groupBox_Operator, "groupBox_Operator");
            this.groupBox_Operator.Controls.Add(this.button_divided);
            this.groupBox_Operator.Controls.Add(this.button_clear);
            this.groupBox_Operator.Controls.Add(this.button_DEL);
            this.groupBox_Operator.Controls.Add(this.button_BS);
            this.groupBox_Operator.Controls.Add(this.button_space);
            this.groupBox_Operator.Controls.Add(this.button_multiplied);
            this.groupBox_Operator.Controls.Add(this.button_comma);
            this.groupBox_Operator.Controls.Add(this.button_exponent);
            this.groupBox_Operator.Controls.Add(this.button_num9);
            this.groupBox_Operator.Controls.Add(this.button_num8);
            this.groupBox_Operator.Controls.Add(this.button_minus);
            this.groupBox_Operator.Controls.Add(this.button_num7);
            this.groupBox_Operator.Controls.Add(this.button_num6);
            this.groupBox_Operator.Controls.Add(this.button_num5);
            this.groupBox_Operator.Controls.Add(this.button_parenthesis_R);
            this.groupBox_Operator.Controls.Add(this.button_plus);
            this.groupBox_Operator.Controls.Add(this.button_num4);
            this.groupBox_Operator.Controls.Add(this.button_parenthesis_L);
            this.groupBox_Operator.Controls.Add(this.button_num3);
            this.groupBox_Operator.Controls.Add(this.button_period);
            this.groupBox_Operator.Controls.Add(this.button_num2);
            this.groupBox_Operator.Controls.Add(this.button_num0);
            this.groupBox_Operator.Controls.Add(this.button_num1);
            this.groupBox_Operator.Name = "groupBox_Operator";
            this.groupBox_Operator.TabStop = false;
            this.toolTip1.SetToolTip(this.groupBox_Operator, resources.GetString("groupBox_Operator.ToolTip"));
            // 
            // button_divided
            // 
            resources.ApplyResources(this.button_divided, "button_divided");
            this.button_divided.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_divided.Name = "button_divided";
            this.toolTip1.SetToolTip(this.button_divided, resources.GetString("button_divided.ToolTip"));
            this.button_divided.UseVisualStyleBackColor = false;
            this.button_divided.Click += new System.EventHandler(this.button_divided_Click);
            // 
            // button_clear
            // 
            resources.ApplyResources(this.button_clear, "button_clear");
            this.button_clear.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_clear.Name = "button_clear";
            this.toolTip1.SetToolTip(this.button_clear, resources.GetString("button_clear.ToolTip"));
            this.button_clear.UseVisualStyleBackColor = false;
            this.button_clear.Click += new System.EventHandler(this.button_clear_Click);
            // 
            // button_DEL
            // 
            resources.ApplyResources(this.button_DEL, "button_DEL");
            this.button_DEL.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_DEL.Name = "button_DEL";
            this.toolTip1.SetToolTip(this.button_DEL, resources.GetString("button_DEL.ToolTip"));
            this.button_DEL.UseVisualStyleBackColor = false;
            this.button_DEL.Click += new System.EventHandler(this.button_DEL_Click);
            // 
            // button_BS
            // 
            resources.ApplyResources(this.button_BS, "button_BS");
            this.button_BS.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_BS.Name = "button_BS";
            this.toolTip1.SetToolTip(this.button_BS, resources.GetString("button_BS.ToolTip"));
            this.button_BS.UseVisualStyleBackColor = false;
            this.button_BS.Click += new System.EventHandler(this.button_BS_Click);
            // 
            // button_space
            // 
            resources.ApplyResources(this.button_space, "button_space");
            this.button_space.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_space.Name = "button_space";
            this.toolTip1.SetToolTip(this.button_space, resources.GetString("button_space.ToolTip"));
            this.button_space.UseVisualStyleBackColor = false;
            this.button_space.Click += new System.EventHandler(this.button_space_Click);
            // 
            // button_multiplied
            // 
            resources.ApplyResources(this.button_multiplied, "button_multiplied");
            this.button_multiplied.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_multiplied.Name = "button_multiplied";
            this.toolTip1.SetToolTip(this.button_multiplied, resources.GetString("button_multiplied.ToolTip"));
            this.button_multiplied.UseVisualStyleBackColor = false;
            this.button_multiplied.Click += new System.EventHandler(this.button_multiplied_Click);
            // 
            // button_comma
            // 
            resources.ApplyResources(this.button_comma, "button_comma");
            this.button_comma.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_comma.Name = "button_comma";
            this.toolTip1.SetToolTip(this.button_comma, resources.GetString("button_comma.ToolTip"));
            this.button_comma.UseVisualStyleBackColor = false;
            this.button_comma.Click += new System.EventHandler(this.button_comma_Click);
            // 
            // button_exponent
            // 
            resources.ApplyResources(this.button_exponent, "button_exponent");
            this.button_exponent.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_exponent.Name = "button_exponent";
            this.toolTip1.SetToolTip(this.button_exponent, resources.GetString("button_exponent.ToolTip"));
            this.button_exponent.UseVisualStyleBackColor = false;
            this.button_exponent.Click += new System.EventHandler(this.button_exponent_Click);
            // 
            // button_num9
            // 
            resources.ApplyResources(this.button_num9, "button_num9");
            this.button_num9.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num9.Name = "button_num9";
            this.toolTip1.SetToolTip(this.button_num9, resources.GetString("button_num9.ToolTip"));
            this.button_num9.UseVisualStyleBackColor = false;
            this.button_num9.Click += new System.EventHandler(this.button_num9_Click);
            // 
            // button_num8
            // 
            resources.ApplyResources(this.button_num8, "button_num8");
            this.button_num8.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num8.Name = "button_num8";
            this.toolTip1.SetToolTip(this.button_num8, resources.GetString("button_num8.ToolTip"));
            this.button_num8.UseVisualStyleBackColor = false;
            this.button_num8.Click += new System.EventHandler(this.button_num8_Click);
            // 
            // button_minus
            // 
            resources.ApplyResources(this.button_minus, "button_minus");
            this.button_minus.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_minus.Name = "button_minus";
            this.toolTip1.SetToolTip(this.button_minus, resources.GetString("button_minus.ToolTip"));
            this.button_minus.UseVisualStyleBackColor = false;
            this.button_minus.Click += new System.EventHandler(this.button_minus_Click);
            // 
            // button_num7
            // 
            resources.ApplyResources(this.button_num7, "button_num7");
            this.button_num7.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num7.Name = "button_num7";
            this.toolTip1.SetToolTip(this.button_num7, resources.GetString("button_num7.ToolTip"));
            this.button_num7.UseVisualStyleBackColor = false;
            this.button_num7.Click += new System.EventHandler(this.button_num7_Click);
            // 
            // button_num6
            // 
            resources.ApplyResources(this.button_num6, "button_num6");
            this.button_num6.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num6.Name = "button_num6";
            this.toolTip1.SetToolTip(this.button_num6, resources.GetString("button_num6.ToolTip"));
            this.button_num6.UseVisualStyleBackColor = false;
            this.button_num6.Click += new System.EventHandler(this.button_num6_Click);
            // 
            // button_num5
            // 
            resources.ApplyResources(this.button_num5, "button_num5");
            this.button_num5.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num5.Name = "button_num5";
            this.toolTip1.SetToolTip(this.button_num5, resources.GetString("button_num5.ToolTip"));
            this.button_num5.UseVisualStyleBackColor = false;
            this.button_num5.Click += new System.EventHandler(this.button_num5_Click);
            // 
            // button_parenthesis_R
            // 
            resources.ApplyResources(this.button_parenthesis_R, "button_parenthesis_R");
            this.button_parenthesis_R.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_parenthesis_R.Name = "button_parenthesis_R";
            this.toolTip1.SetToolTip(this.button_parenthesis_R, resources.GetString("button_parenthesis_R.ToolTip"));
            this.button_parenthesis_R.UseVisualStyleBackColor = false;
            this.button_parenthesis_R.Click += new System.EventHandler(this.button_parenthesis_R_Click);
            // 
            // button_plus
            // 
            resources.ApplyResources(this.button_plus, "button_plus");
            this.button_plus.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_plus.Name = "button_plus";
            this.toolTip1.SetToolTip(this.button_plus, resources.GetString("button_plus.ToolTip"));
            this.button_plus.UseVisualStyleBackColor = false;
            this.button_plus.Click += new System.EventHandler(this.button_plus_Click);
            // 
            // button_num4
            // 
            resources.ApplyResources(this.button_num4, "button_num4");
            this.button_num4.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num4.Name = "button_num4";
            this.toolTip1.SetToolTip(this.button_num4, resources.GetString("button_num4.ToolTip"));
            this.button_num4.UseVisualStyleBackColor = false;
            this.button_num4.Click += new System.EventHandler(this.button_num4_Click);
            // 
            // button_parenthesis_L
            // 
            resources.ApplyResources(this.button_parenthesis_L, "button_parenthesis_L");
            this.button_parenthesis_L.BackColor = System.Drawing.SystemColors.ControlLight;
            this.button_parenthesis_L.Name = "button_parenthesis_L";
            this.toolTip1.SetToolTip(this.button_parenthesis_L, resources.GetString("button_parenthesis_L.ToolTip"));
            this.button_parenthesis_L.UseVisualStyleBackColor = false;
            this.button_parenthesis_L.Click += new System.EventHandler(this.button_parenthesis_L_Click);
            // 
            // button_num3
            // 
            resources.ApplyResources(this.button_num3, "button_num3");
            this.button_num3.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num3.Name = "button_num3";
            this.toolTip1.SetToolTip(this.button_num3, resources.GetString("button_num3.ToolTip"));
            this.button_num3.UseVisualStyleBackColor = false;
            this.button_num3.Click += new System.EventHandler(this.button_num3_Click);
            // 
            // button_period
            // 
            resources.ApplyResources(this.button_period, "button_period");
            this.button_period.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_period.Name = "button_period";
            this.toolTip1.SetToolTip(this.button_period, resources.GetString("button_period.ToolTip"));
            this.button_period.UseVisualStyleBackColor = false;
            this.button_period.Click += new System.EventHandler(this.button_period_Click);
            // 
            // button_num2
            // 
            resources.ApplyResources(this.button_num2, "button_num2");
            this.button_num2.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num2.Name = "button_num2";
            this.toolTip1.SetToolTip(this.button_num2, resources.GetString("button_num2.ToolTip"));
            this.button_num2.UseVisualStyleBackColor = false;
            this.button_num2.Click += new System.EventHandler(this.button_num2_Click);
            // 
            // button_num0
            // 
            resources.ApplyResources(this.button_num0, "button_num0");
            this.button_num0.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num0.Name = "button_num0";
            this.toolTip1.SetToolTip(this.button_num0, resources.GetString("button_num0.ToolTip"));
            this.button_num0.UseVisualStyleBackColor = false;
            this.button_num0.Click += new System.EventHandler(this.button_num0_Click);
            // 
            // button_num1
            // 
            resources.ApplyResources(this.button_num1, "button_num1");
            this.button_num1.BackColor = System.Drawing.SystemColors.ButtonHighlight;
            this.button_num1.Name = "button_num1";
            this.toolTip1.SetToolTip(this.button_num1, resources.GetString("button_num1.ToolTip"));
            this.button_num1.UseVisualStyleBackColor = false;
            this.button_num1.Click += new System.EventHandler(this.button_num1_Click);
            // 
            // groupBox_Function
            // 
            resources.ApplyResources(this.groupBox_Function, "groupBox_Function");
            this.groupBox_Function.Controls.Add(this.button_ATAN2);
            this.groupBox_Function.Controls.Add(this.button_ATAN);
            this.groupBox_Function.Controls.Add(this.button_ACOS);
            this.groupBox_Function.Controls.Add(this.button_ASIN);
            this.groupBox_Function.Controls.Add(this.button_TAN);
            this.groupBox_Function.Controls.Add(this.button_COS);
            this.groupBox_Function.Controls.Add(this.button_SIN);
            this.groupBox_Function.Controls.Add(this.button_CBR);
            this.groupBox_Function.Controls.Add(this.button_SQR);
            this.groupBox_Function.Controls.Add(this.button_LOG);
            this.groupBox_Function.Controls.Add(this.button_EXP);
            this.groupBox_Function.Controls.Add(this.button_LN);
            this.groupBox_Function.Controls.Add(this.button_FLOOR);
            this.groupBox_Function.Controls.Add(this.button_ROUND);
            this.groupBox_Function.Controls.Add(this.button_CEIL);
            this.groupBox_Function.Controls.Add(this.button_PWR);
            this.groupBox_Function.Controls.Add(this.button_ABS);
            this.groupBox_Function.Name = "groupBox_Function";
            this.groupBox_Function.TabStop = false;
            this.toolTip1.SetToolTip(this.groupBox_Function, resources.GetString("groupBox_Function.ToolTip"));
            // 
            // button_ATAN2
            // 
            resources.ApplyResources(this.button_ATAN2, "button_ATAN2");
            this.button_ATAN2.Name = "button_ATAN2";
            this.toolTip1.SetToolTip(this.button_ATAN2, resources.GetString("button_ATAN2.ToolTip"));
            this.button_ATAN2.UseVisualStyleBackColor = true;
            this.button_ATAN2.Click += new System.EventHandler(this.button_ATAN2_Click);
            // 
            // button_ATAN
            // 
            resources.ApplyResources(this.button_ATAN, "button_ATAN");
            this.button_ATAN.Name = "button_ATAN";
            this.toolTip1.SetToolTip(this.button_ATAN, resources.GetString("button_ATAN.ToolTip"));
            this.button_ATAN.UseVisualStyleBackColor = true;
            this.button_ATAN.Click += new System.EventHandler(this.button_ATAN_Click);
            // 
            // button_ACOS
            // 
            resources.ApplyResources(this.button_ACOS, "button_ACOS");
            this.button_ACOS.Name = "button_ACOS";
            this.toolTip1.SetToolTip(this.button_ACOS, resources.GetString("button_ACOS.ToolTip"));
            this.button_ACOS.UseVisualStyleBackColor = true;
            this.button_ACOS.Click += new System.EventHandler(this.button_ACOS_Click);
            // 
            // button_ASIN
            // 
            resources.ApplyResources(this.button_ASIN, "button_ASIN");
            this.button_ASIN.Name = "button_ASIN";
            this.toolTip1.SetToolTip(this.button_ASIN, resources.GetString("button_ASIN.ToolTip"));
            this.button_ASIN.UseVisualStyleBackColor = true;
            this.button_ASIN.Click += new System.EventHandler(this.button_ASIN_Click);
            // 
            // button_TAN
            // 
            resources.ApplyResources(this.button_TAN, "button_TAN");
            this.button_TAN.Name = "button_TAN";
            this.toolTip1.SetToolTip(this.button_TAN, resources.GetString("button_TAN.ToolTip"));
            this.button_TAN.UseVisualStyleBackColor = true;
            this.button_TAN.Click += new System.EventHandler(this.button_TAN_Click);
            // 
            // button_COS
            // 
            resources.ApplyResources(this.button_COS, "button_COS");
            this.button_COS.Name = "button_COS";
            this.toolTip1.SetToolTip(this.button_COS, resources.GetString("button_COS.ToolTip"));
            this.button_COS.UseVisualStyleBackColor = true;
            this.button_COS.Click += new System.EventHandler(this.button_COS_Click);
            // 
            // button_SIN
            // 
            resources.ApplyResources(this.button_SIN, "button_SIN");
            this.button_SIN.Name = "button_SIN";
            this.toolTip1.SetToolTip(this.button_SIN, resources.GetString("button_SIN.ToolTip"));
            this.button_SIN.UseVisualStyleBackColor = true;
            this.button_SIN.Click += new System.EventHandler(this.button_SIN_Click);
            // 
            // button_CBR
            // 
            resources.ApplyResources(this.button_CBR, "button_CBR");
            this.button_CBR.Name = "button_CBR";
            this.toolTip1.SetToolTip(this.button_CBR, resources.GetString("button_CBR.ToolTip"));
            this.button_CBR.UseVisualStyleBackColor = true;
            this.button_CBR.Click += new System.EventHandler(this.button_CBR_Click);
            // 
            // button_SQR
            // 
            resources.ApplyResources(this.button_SQR, "button_SQR");
            this.button_SQR.Name = "button_SQR";
            this.toolTip1.SetToolTip(this.button_SQR, resources.GetString("button_SQR.ToolTip"));
            this.button_SQR.UseVisualStyleBackColor = true;
            this.button_SQR.Click += new System.EventHandler(this.button_SQR_Click);
            // 
            // button_LOG
            // 
            resources.ApplyResources(this.button_LOG, "button_LOG");
            this.button_LOG.Name = "button_LOG";
            this.toolTip1.SetToolTip(this.button_LOG, resources.GetString("button_LOG.ToolTip"));
            this.button_LOG.UseVisualStyleBackColor = true;
            this.button_LOG.Click += new System.EventHandler(this.button_LOG_Click);
            // 
            // button_EXP
            // 
            resources.ApplyResources(this.button_EXP, "button_EXP");
            this.button_EXP.Name = "button_EXP";
            this.toolTip1.SetToolTip(this.button_EXP, resources.GetString("button_EXP.ToolTip"));
            this.button_EXP.UseVisualStyleBackColor = true;
            this.button_EXP.Click += new System.EventHandler(this.button_EXP_Click);
            // 
            // button_LN
            // 
            resources.ApplyResources(this.button_LN, "button_LN");
            this.button_LN.Name = "button_LN";
            this.toolTip1.SetToolTip(this.button_LN, resources.GetString("button_LN.ToolTip"));
            this.button_LN.UseVisualStyleBackColor = true;
            this.button_LN.Click += new System.EventHandler(this.button_LN_Click);
            // 
            // button_FLOOR
            // 
            resources.ApplyResources(this.button_FLOOR, "button_FLOOR");
            this.button_FLOOR.Name = "button_FLOOR";
            this.toolTip1.SetToolTip(this.button_FLOOR, resources.GetString("button_FLOOR.ToolTip"));
            this.button_FLOOR.UseVisualStyleBackColor = true;
            this.button_FLOOR.Click += new System.EventHandler(this.button_FLOOR_Click);
            // 
            // button_ROUND
            // 
            resources.ApplyResources(this.button_ROUND, "button_ROUND");
            this.button_ROUND.Name = "button_ROUND";
            this.toolTip1.SetToolTip(this.button_ROUND, resources.GetString("button_ROUND.ToolTip"));
            this.button_ROUND.UseVisualStyleBackColor = true;
            this.button_ROUND.Click += new System.EventHandler(this.button_ROUND_Click);
            // 
            // button_CEIL
            // 
            resources.ApplyResources(this.button_CEIL, "button_CEIL");
            this.button_CEIL.Name = "button_CEIL";
            this.toolTip1.SetToolTip(this.button_CEIL, resources.GetString("button_CEIL.ToolTip"));
            this.button_CEIL.UseVisualStyleBackColor = true;
            this.button_CEIL.Click += new System.EventHandler(this.button_CEIL_Click);
            // 
            // button_PWR
            // 
            resources.ApplyResources(this.button_PWR, "button_PWR");
            this.button_PWR.Name = "button_PWR";
            this.toolTip1.SetToolTip(this.button_PWR, resources.GetString("button_PWR.ToolTip"));
            this.button_PWR.UseVisualStyleBackColor = true;
            this.button_PWR.Click += new System.EventHandler(this.button_PWR_Click);
            // 
            // button_ABS
            // 
            resources.ApplyResources(this.button_ABS, "button_ABS");
            this.button_ABS.Name = "button_ABS";
            this.toolTip1.SetToolTip(this.button_ABS, resources.GetString("button_ABS.ToolTip"));
            this.button_ABS.UseVisualStyleBackColor = true;
            this.button_ABS.Click += new System.EventHandler(this.button_ABS_Click);
            // 
            // label_FormulaName
            // 
            resources.ApplyResources(this.label_FormulaName, "label_FormulaName");
            this.label_FormulaName.Name = "label_FormulaName";
            this.toolTip1.SetToolTip(this.label_FormulaName, resources.GetString("label_FormulaName.ToolTip"));
            // 
            // comboBox_formula_select
            // 
            resources.ApplyResources(this.comboBox_formula_select, "comboBox_formula_select");
            this.comboBox_formula_select.FormattingEnabled = true;
            this.comboBox_formula_select.Items.AddRange(new object[] {
            resources.GetString("comboBox_formula_select.Items"),
            resources.GetString("comboBox_formula_select.Items1"),
            resources.GetString("comboBox_formula_select.Items2"),
            resources.GetString("comboBox_formula_select.Items3"),
            resources.GetString("comboBox_formula_select.Items4"),
            resources.GetString("comboBox_formula_select.Items5"),
            resources.GetString("comboBox_formula_select.Items6"),
            resources.GetString("comboBox_formula_select.Items7"),
            resources.GetString("comboBox_formula_select.Items8"),
            resources.GetString("comboBox_formula_select.Items9"),
            resources.GetString("comboBox_formula_select.Items10"),
            resources.GetString("comboBox_formula_select.Items11"),
            resources.GetString("comboBox_formula_select.Items12"),
            resources.GetString("comboBox_formula_select.Items13"),
            resources.GetString("comboBox_formula_select.Items14"),
            resources.GetString("comboBox_formula_select.Items15")});
            this.comboBox_formula_select.Name = "comboBox_formula_select";
            this.toolTip1.SetToolTip(this.comboBox_formula_select, resources.GetString("comboBox_formula_select.ToolTip"));
            // 
            // button_formula_input
            // 
            resources.ApplyResources(this.button_formula_input, "button_formula_input");
            this.button_formula_input.Name = "button_formula_input";
            this.toolTip1.SetToolTip(this.button_formula_input, resources.GetString("button_formula_input.ToolTip"));
            this.button_formula_input.UseVisualStyleBackColor = true;
            this.button_formula_input.Click += new System.EventHandler(this.button_formula_input_Click);
            // 
            // label_formula
            // 
            resources.ApplyResources(this.label_formula, "label_formula");
            this.label_formula.Name = "label_formula";
            this.toolTip1.SetToolTip(this.label_formula, resources.GetString("label_formula.ToolTip"));
            // 
            // textBox_formula
            // 
            resources.ApplyResources(this.textBox_formula, "textBox_formula");
            this.textBox_formula.Name = "textBox_formula";
            this.toolTip1.SetToolTip(this.textBox_formula, resources.GetString("textBox_formula.ToolTip"));
            this.textBox_formula.Leave += new System.EventHandler(this.textBox_formula_Leave);
            // 
            // tabControl1
            // 
            resources.ApplyResources(this.tabControl1, "tabControl1");
            this.tabControl1.Controls.Add(this.tabPageConstant);
            this.tabControl1.Controls.Add(this.tabPageChannel);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.toolTip1.SetToolTip(this.tabControl1, resources.GetString("tabControl1.ToolTip"));
            this.tabControl1.Selected += new System.Windows.Forms.TabControlEventHandler(this.tabControl1_Selected);
            // 
            // tabPageConstant
            // 
            resources.ApplyResources(this.tabPageConstant, "tabPageConstant");
            this.tabPageConstant.Controls.Add(this.panel1);
            this.tabPageConstant.Name = "tabPageConstant";
            this.toolTip1.SetToolTip(this.tabPageConstant, resources.GetString("tabPageConstant.ToolTip"));
            this.tabPageConstant.UseVisualStyleBackColor = true;
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.groupBox_ConstNum);
            this.panel1.Controls.Add(this.textBox_p);
            this.panel1.Controls.Add(this.textBox_h);
            this.panel1.Controls.Add(this.label_p);
            this.panel1.Controls.Add(this.label_h);
            this.panel1.Controls.Add(this.textBox_o);
            this.panel1.Controls.Add(this.textBox_g);
            this.panel1.Controls.Add(this.label_o);
            this.panel1.Controls.Add(this.label_g);
            this.panel1.Controls.Add(this.textBox_n);
            this.panel1.Controls.Add(this.textBox_f);
            this.panel1.Controls.Add(this.label_n);
            this.panel1.Controls.Add(this.label_f);
            this.panel1.Controls.Add(this.textBox_m);
            this.panel1.Controls.Add(this.textBox_e);
            this.panel1.Controls.Add(this.label_m);
            this.panel1.Controls.Add(this.label_e);
            this.panel1.Controls.Add(this.textBox_l);
            this.panel1.Controls.Add(this.textBox_d);
            this.panel1.Controls.Add(this.button_p);
            this.panel1.Controls.Add(this.button_h);
            this.panel1.Controls.Add(this.label_l);
            this.panel1.Controls.Add(this.label_d);
            this.panel1.Controls.Add(this.button_o);
            this.panel1.Controls.Add(this.button_g);
            this.panel1.Controls.Add(this.textBox_k);
            this.panel1.Controls.Add(this.textBox_c);
            this.panel1.Controls.Add(this.button_n);
            this.panel1.Controls.Add(this.button_f);
            this.panel1.Controls.Add(this.label_k);
            this.panel1.Controls.Add(this.label_c);
            this.panel1.Controls.Add(this.button_m);
            this.panel1.Controls.Add(this.button_e);
            this.panel1.Controls.Add(this.textBox_j);
            this.panel1.Controls.Add(this.textBox_b);
            this.panel1.Controls.Add(this.button_l);
            this.panel1.Controls.Add(this.button_d);
            this.panel1.Controls.Add(this.label_j);
            this.panel1.Controls.Add(this.label_b);
            this.panel1.Controls.Add(this.button_k);
            this.panel1.Controls.Add(this.button_c);
            this.panel1.Controls.Add(this.textBox_i);
            this.panel1.Controls.Add(this.button_j);
            this.panel1.Controls.Add(this.textBox_a);
            this.panel1.Controls.Add(this.label_i);
            this.panel1.Controls.Add(this.button_b);
            this.panel1.Controls.Add(this.button_i);
            this.panel1.Controls.Add(this.label_a);
            this.panel1.Controls.Add(this.button_a);
            this.panel1.Name = "panel1";
            this.toolTip1.SetToolTip(this.panel1, resources.GetString("panel1.ToolTip"));
            // 
            // groupBox_ConstNum
            // 
            resources.ApplyResources(this.groupBox_ConstNum, "groupBox_ConstNum");
            this.groupBox_ConstNum.Controls.Add(this.button_const_clear);
            this.groupBox_ConstNum.Controls.Add(this.button_const_DEL);
            this.groupBox_ConstNum.Controls.Add(this.button_const_BS);
            this.groupBox_ConstNum.Controls.Add(this.button_const_sign);
            this.groupBox_ConstNum.Controls.Add(this.button_const_exponent);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num9);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num8);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num7);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num6);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num5);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num4);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num3);
            this.groupBox_ConstNum.Controls.Add(this.button__const_period);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num2);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num0);
            this.groupBox_ConstNum.Controls.Add(this.button_const_num1);
            this.groupBox_ConstNum.Name = "groupBox_ConstNum";
            this.groupBox_ConstNum.TabStop = false;
            this.toolTip1.SetToolTip(this.groupBox_ConstNum, resources.GetString("groupBox_ConstNum.ToolTip"));
            // 
            // button_const_clear
            // 
            resources.ApplyResources(this.button_const_clear, "button_const_clear");
            this.button_const_clear.Name = "button_const_clear";
            this.toolTip1.SetToolTip(this.button_const_clear, resources.GetString("button_const_clear.ToolTip"));
            this.button_const_clear.UseVisualStyleBackColor = true;
            this.button_const_clear.Click += new System.EventHandler(this.button_const_clear_Click);
            // 
            // button_const_DEL
            // 
            resources.ApplyResources(this.button_const_DEL, "button_const_DEL");
            this.button_const_DEL.Name = "button_const_DEL";
            this.toolTip1.SetToolTip(this.button_const_DEL, resources.GetString("button_const_DEL.ToolTip"));
            this.button_const_DEL.UseVisualStyleBackColor = true;
            this.button_const_DEL.Click += new System.EventHandler(this.button_const_DEL_Click);
            // 
            // button_const_BS
            // 
            resources.ApplyResources(this.button_const_BS, "button_const_BS");
            this.button_const_BS.Name = "button_const_BS";
            this.toolTip1.SetToolTip(this.button_const_BS, resources.GetString("button_const_BS.ToolTip"));
            this.button_const_BS.UseVisualStyleBackColor = true;
            this.button_const_BS.Click += new System.EventHandler(this.button_const_BS_Click);
            // 
            // button_const_sign
            // 
            resources.ApplyResources(this.button_const_sign, "button_const_sign");
            this.button_const_sign.Name = "button_const_sign";
            this.toolTip1.SetToolTip(this.button_const_sign, resources.GetString("button_const_sign.ToolTip"));
            this.button_const_sign.UseVisualStyleBackColor = true;
            this.button_const_sign.Click += new System.EventHandler(this.button_const_sign_Click);
            // 
            // button_const_exponent
            // 
            resources.ApplyResources(this.button_const_exponent, "button_const_exponent");
            this.button_const_exponent.Name = "button_const_exponent";
            this.toolTip1.SetToolTip(this.button_const_exponent, resources.GetString("button_const_exponent.ToolTip"));
            this.button_const_exponent.UseVisualStyleBackColor = true;
            this.button_const_exponent.Click += new System.EventHandler(this.button_const_exponent_Click);
            // 
            // button_const_num9
            // 
            resources.ApplyResources(this.button_const_num9, "button_const_num9");
            this.button_const_num9.Name = "button_const_num9";
            this.toolTip1.SetToolTip(this.button_const_num9, resources.GetString("button_const_num9.ToolTip"));
            this.button_const_num9.UseVisualStyleBackColor = true;
            this.button_const_num9.Click += new System.EventHandler(this.button_const_num9_Click);
            // 
            // button_const_num8
            // 
            resources.ApplyResources(this.button_const_num8, "button_const_num8");
            this.button_const_num8.Name = "button_const_num8";
            this.toolTip1.SetToolTip(this.button_const_num8, resources.GetString("button_const_num8.ToolTip"));
            this.button_const_num8.UseVisualStyleBackColor = true;
            this.button_const_num8.Click += new System.EventHandler(this.button_const_num8_Click);
            // 
            // button_const_num7
            // 
            resources.ApplyResources(this.button_const_num7, "button_const_num7");
            this.button_const_num7.Name = "button_const_num7";
            this.toolTip1.SetToolTip(this.button_const_num7, resources.GetString("button_const_num7.ToolTip"));
            this.button_const_num7.UseVisualStyleBackColor = true;
            this.button_const_num7.Click += new System.EventHandler(this.button_const_num7_Click);
            // 
            // button_const_num6
            // 
            resources.ApplyResources(this.button_const_num6, "button_const_num6");
            this.button_const_num6.Name = "button_const_num6";
            this.toolTip1.SetToolTip(this.button_const_num6, resources.GetString("button_const_num6.ToolTip"));
            this.button_const_num6.UseVisualStyleBackColor = true;
            this.button_const_num6.Click += new System.EventHandler(this.button_const_num6_Click);
            // 
            // button_const_num5
            // 
            resources.ApplyResources(this.button_const_num5, "button_const_num5");
            this.button_const_num5.Name = "button_const_num5";
            this.toolTip1.SetToolTip(this.button_const_num5, resources.GetString("button_const_num5.ToolTip"));
            this.button_const_num5.UseVisualStyleBackColor = true;
            this.button_const_num5.Click += new System.EventHandler(this.button_const_num5_Click);
            // 
            // button_const_num4
            // 
            resources.ApplyResources(this.button_const_num4, "button_const_num4");
            this.button_const_num4.Name = "button_const_num4";
            this.toolTip1.SetToolTip(this.button_const_num4, resources.GetString("button_const_num4.ToolTip"));
            this.button_const_num4.UseVisualStyleBackColor = true;
            this.button_const_num4.Click += new System.EventHandler(this.button_const_num4_Click);
            // 
            // button_const_num3
            // 
            resources.ApplyResources(this.button_const_num3, "button_const_num3");
            this.button_const_num3.Name = "button_const_num3";
            this.toolTip1.SetToolTip(this.button_const_num3, resources.GetString("button_const_num3.ToolTip"));
            this.button_const_num3.UseVisualStyleBackColor = true;
            this.button_const_num3.Click += new System.EventHandler(this.button_const_num3_Click);
            // 
            // button__const_period
            // 
            resources.ApplyResources(this.button__const_period, "button__const_period");
            this.button__const_period.Name = "button__const_period";
            this.toolTip1.SetToolTip(this.button__const_period, resources.GetString("button__const_period.ToolTip"));
            this.button__const_period.UseVisualStyleBackColor = true;
            this.button__const_period.Click += new System.EventHandler(this.button__const_period_Click);
            // 
            // button_const_num2
            // 
            resources.ApplyResources(this.button_const_num2, "button_const_num2");
            this.button_const_num2.Name = "button_const_num2";
            this.toolTip1.SetToolTip(this.button_const_num2, resources.GetString("button_const_num2.ToolTip"));
            this.button_const_num2.UseVisualStyleBackColor = true;
            this.button_const_num2.Click += new System.EventHandler(this.button_const_num2_Click);
            // 
            // button_const_num0
            // 
            resources.ApplyResources(this.button_const_num0, "button_const_num0");
            this.button_const_num0.Name = "button_const_num0";
            this.toolTip1.SetToolTip(this.button_const_num0, resources.GetString("button_const_num0.ToolTip"));
            this.button_const_num0.UseVisualStyleBackColor = true;
            this.button_const_num0.Click += new System.EventHandler(this.button_const_num0_Click);
            // 
            // button_const_num1
            // 
            resources.ApplyResources(this.button_const_num1, "button_const_num1");
            this.button_const_num1.Name = "button_const_num1";
            this.toolTip1.SetToolTip(this.button_const_num1, resources.GetString("button_const_num1.ToolTip"));
            this.button_const_num1.UseVisualStyleBackColor = true;
            this.button_const_num1.Click += new System.EventHandler(this.button_const_num1_Click);
            // 
            // textBox_p
            // 
            resources.ApplyResources(this.textBox_p, "textBox_p");
            this.textBox_p.Name = "textBox_p";
            this.toolTip1.SetToolTip(this.textBox_p, resources.GetString("textBox_p.ToolTip"));
            this.textBox_p.Enter += new System.EventHandler(this.textBox_p_Enter);
            // 
            // textBox_h
            // 
            resources.ApplyResources(this.textBox_h, "textBox_h");
            this.textBox_h.Name = "textBox_h";
            this.toolTip1.SetToolTip(this.textBox_h, resources.GetString("textBox_h.ToolTip"));
            this.textBox_h.Enter += new System.EventHandler(this.textBox_h_Enter);
            // 
            // label_p
            // 
            resources.ApplyResources(this.label_p, "label_p");
            this.label_p.Name = "label_p";
            this.toolTip1.SetToolTip(this.label_p, resources.GetString("label_p.ToolTip"));
            // 
            // label_h
            // 
            resources.ApplyResources(this.label_h, "label_h");
            this.label_h.Name = "label_h";
            this.toolTip1.SetToolTip(this.label_h, resources.GetString("label_h.ToolTip"));
            // 
            // textBox_o
            // 
            resources.ApplyResources(this.textBox_o, "textBox_o");
            this.textBox_o.Name = "textBox_o";
            this.toolTip1.SetToolTip(this.textBox_o, resources.GetString("textBox_o.ToolTip"));
            this.textBox_o.Enter += new System.EventHandler(this.textBox_o_Enter);
            // 
            // textBox_g
            // 
            resources.ApplyResources(this.textBox_g, "textBox_g");
            this.textBox_g.Name = "textBox_g";
            this.toolTip1.SetToolTip(this.textBox_g, resources.GetString("textBox_g.ToolTip"));
            this.textBox_g.Enter += new System.EventHandler(this.textBox_g_Enter);
            // 
            // label_o
            // 
            resources.ApplyResources(this.label_o, "label_o");
            this.label_o.Name = "label_o";
            this.toolTip1.SetToolTip(this.label_o, resources.GetString("label_o.ToolTip"));
            // 
            // label_g
            // 
            resources.ApplyResources(this.label_g, "label_g");
            this.label_g.Name = "label_g";
            this.toolTip1.SetToolTip(this.label_g, resources.GetString("label_g.ToolTip"));
            // 
            // textBox_n
            // 
            resources.ApplyResources(this.textBox_n, "textBox_n");
            this.textBox_n.Name = "textBox_n";
            this.toolTip1.SetToolTip(this.textBox_n, resources.GetString("textBox_n.ToolTip"));
            this.textBox_n.Enter += new System.EventHandler(this.textBox_n_Enter);
            // 
            // textBox_f
            // 
            resources.ApplyResources(this.textBox_f, "textBox_f");
            this.textBox_f.Name = "textBox_f";
            this.toolTip1.SetToolTip(this.textBox_f, resources.GetString("textBox_f.ToolTip"));
            this.textBox_f.Enter += new System.EventHandler(this.textBox_f_Enter);
            // 
            // label_n
            // 
            resources.ApplyResources(this.label_n, "label_n");
            this.label_n.Name = "label_n";
            this.toolTip1.SetToolTip(this.label_n, resources.GetString("label_n.ToolTip"));
            // 
            // label_f
            // 
            resources.ApplyResources(this.label_f, "label_f");
            this.label_f.Name = "label_f";
            this.toolTip1.SetToolTip(this.label_f, resources.GetString("label_f.ToolTip"));
            // 
            // textBox_m
            // 
            resources.ApplyResources(this.textBox_m, "textBox_m");
            this.textBox_m.Name = "textBox_m";
            this.toolTip1.SetToolTip(this.textBox_m, resources.GetString("textBox_m.ToolTip"));
            this.textBox_m.Enter += new System.EventHandler(this.textBox_m_Enter);
            // 
            // textBox_e
            // 
            resources.ApplyResources(this.textBox_e, "textBox_e");
            this.textBox_e.Name = "textBox_e";
            this.toolTip1.SetToolTip(this.textBox_e, resources.GetString("textBox_e.ToolTip"));
            this.textBox_e.Enter += new System.EventHandler(this.textBox_e_Enter);
            // 
            // label_m
            // 
            resources.ApplyResources(this.label_m, "label_m");
            this.label_m.Name = "label_m";
            this.toolTip1.SetToolTip(this.label_m, resources.GetString("label_m.ToolTip"));
            // 
            // label_e
            // 
            resources.ApplyResources(this.label_e, "label_e");
            this.label_e.Name = "label_e";
            this.toolTip1.SetToolTip(this.label_e, resources.GetString("label_e.ToolTip"));
            // 
            // textBox_l
            // 
            resources.ApplyResources(this.textBox_l, "textBox_l");
            this.textBox_l.Name = "textBox_l";
            this.toolTip1.SetToolTip(this.textBox_l, resources.GetString("textBox_l.ToolTip"));
            this.textBox_l.Enter += new System.EventHandler(this.textBox_l_Enter);
            // 
            // textBox_d
            // 
            resources.ApplyResources(this.textBox_d, "textBox_d");
            this.textBox_d.Name = "textBox_d";
            this.toolTip1.SetToolTip(this.textBox_d, resources.GetString("textBox_d.ToolTip"));
            this.textBox_d.Enter += new System.EventHandler(this.textBox_d_Enter);
            // 
            // button_p
            // 
            resources.ApplyResources(this.button_p, "button_p");
            this.button_p.Name = "button_p";
            this.toolTip1.SetToolTip(this.button_p, resources.GetString("button_p.ToolTip"));
            this.button_p.UseVisualStyleBackColor = true;
            this.button_p.Click += new System.EventHandler(this.button_p_Click);
            // 
            // button_h
            // 
            resources.ApplyResources(this.button_h, "button_h");
            this.button_h.Name = "button_h";
            this.toolTip1.SetToolTip(this.button_h, resources.GetString("button_h.ToolTip"));
            this.button_h.UseVisualStyleBackColor = true;
            this.button_h.Click += new System.EventHandler(this.button_h_Click);
            // 
            // label_l
            // 
            resources.ApplyResources(this.label_l, "label_l");
            this.label_l.Name = "label_l";
            this.toolTip1.SetToolTip(this.label_l, resources.GetString("label_l.ToolTip"));
            // 
            // label_d
            // 
            resources.ApplyResources(this.label_d, "label_d");
            this.label_d.Name = "label_d";
            this.toolTip1.SetToolTip(this.label_d, resources.GetString("label_d.ToolTip"));
            // 
            // button_o
            // 
            resources.ApplyResources(this.button_o, "button_o");
            this.button_o.Name = "button_o";
            this.toolTip1.SetToolTip(this.button_o, resources.GetString("button_o.ToolTip"));
            this.button_o.UseVisualStyleBackColor = true;
            this.button_o.Click += new System.EventHandler(this.button_o_Click);
            // 
            // button_g
            // 
            resources.ApplyResources(this.button_g, "button_g");
            this.button_g.Name = "button_g";
            this.toolTip1.SetToolTip(this.button_g, resources.GetString("button_g.ToolTip"));
            this.button_g.UseVisualStyleBackColor = true;
            this.button_g.Click += new System.EventHandler(this.button_g_Click);
            // 
            // textBox_k
            // 
            resources.ApplyResources(this.textBox_k, "textBox_k");
            this.textBox_k.Name = "textBox_k";
            this.toolTip1.SetToolTip(this.textBox_k, resources.GetString("textBox_k.ToolTip"));
            this.textBox_k.Enter += new System.EventHandler(this.textBox_k_Enter);
            // 
            // textBox_c
            // 
            resources.ApplyResources(this.textBox_c, "textBox_c");
            this.textBox_c.Name = "textBox_c";
            this.toolTip1.SetToolTip(this.textBox_c, resources.GetString("textBox_c.ToolTip"));
            this.textBox_c.Enter += new System.EventHandler(this.textBox_c_Enter);
            // 
            // button_n
            // 
            resources.ApplyResources(this.button_n, "button_n");
            this.button_n.Name = "button_n";
            this.toolTip1.SetToolTip(this.button_n, resources.GetString("button_n.ToolTip"));
            this.button_n.UseVisualStyleBackColor = true;
            this.button_n.Click += new System.EventHandler(this.button_n_Click);
            // 
            // button_f
            // 
            resources.ApplyResources(this.button_f, "button_f");
            this.button_f.Name = "button_f";
            this.toolTip1.SetToolTip(this.button_f, resources.GetString("button_f.ToolTip"));
            this.button_f.UseVisualStyleBackColor = true;
            this.button_f.Click += new System.EventHandler(this.button_f_Click);
            // 
            // label_k
            // 
            resources.ApplyResources(this.label_k, "label_k");
            this.label_k.Name = "label_k";
            this.toolTip1.SetToolTip(this.label_k, resources.GetString("label_k.ToolTip"));
            // 
            // label_c
            // 
            resources.ApplyResources(this.label_c, "label_c");
            this.label_c.Name = "label_c";
            this.toolTip1.SetToolTip(this.label_c, resources.GetString("label_c.ToolTip"));
            // 
            // button_m
            // 
            resources.ApplyResources(this.button_m, "button_m");
            this.button_m.Name = "button_m";
            this.toolTip1.SetToolTip(this.button_m, resources.GetString("button_m.ToolTip"));
            this.button_m.UseVisualStyleBackColor = true;
            this.button_m.Click += new System.EventHandler(this.button_m_Click);
            // 
            // button_e
            // 
            resources.ApplyResources(this.button_e, "button_e");
            this.button_e.Name = "button_e";
            this.toolTip1.SetToolTip(this.button_e, resources.GetString("button_e.ToolTip"));
            this.button_e.UseVisualStyleBackColor = true;
            this.button_e.Click += new System.EventHandler(this.button_e_Click);
            // 
            // textBox_j
            // 
            resources.ApplyResources(this.textBox_j, "textBox_j");
            this.textBox_j.Name = "textBox_j";
            this.toolTip1.SetToolTip(this.textBox_j, resources.GetString("textBox_j.ToolTip"));
            this.textBox_j.Enter += new System.EventHandler(this.textBox_j_Enter);
            // 
            // textBox_b
            // 
            resources.ApplyResources(this.textBox_b, "textBox_b");
            this.textBox_b.Name = "textBox_b";
            this.toolTip1.SetToolTip(this.textBox_b, resources.GetString("textBox_b.ToolTip"));
            this.textBox_b.Enter += new System.EventHandler(this.textBox_b_Enter);
            // 
            // button_l
            // 
            resources.ApplyResources(this.button_l, "button_l");
            this.button_l.Name = "button_l";
            this.toolTip1.SetToolTip(this.button_l, resources.GetString("button_l.ToolTip"));
            this.button_l.UseVisualStyleBackColor = true;
            this.button_l.Click += new System.EventHandler(this.button_l_Click);
            // 
            // button_d
            // 
            resources.ApplyResources(this.button_d, "button_d");
            this.button_d.Name = "button_d";
            this.toolTip1.SetToolTip(this.button_d, resources.GetString("button_d.ToolTip"));
            this.button_d.UseVisualStyleBackColor = true;
            this.button_d.Click += new System.EventHandler(this.button_d_Click);
            // 
            // label_j
            // 
            resources.ApplyResources(this.label_j, "label_j");
            this.label_j.Name = "label_j";
            this.toolTip1.SetToolTip(this.label_j, resources.GetString("label_j.ToolTip"));
            // 
            // label_b
            // 
            resources.ApplyResources(this.label_b, "label_b");
            this.label_b.Name = "label_b";
            this.toolTip1.SetToolTip(this.label_b, resources.GetString("label_b.ToolTip"));
            // 
            // button_k
            // 
            resources.ApplyResources(this.button_k, "button_k");
            this.button_k.Name = "button_k";
            this.toolTip1.SetToolTip(this.button_k, resources.GetString("button_k.ToolTip"));
            this.button_k.UseVisualStyleBackColor = true;
            this.button_k.Click += new System.EventHandler(this.button_k_Click);
            // 
            // button_c
            // 
            resources.ApplyResources(this.button_c, "button_c");
            this.button_c.Name = "button_c";
            this.toolTip1.SetToolTip(this.button_c, resources.GetString("button_c.ToolTip"));
            this.button_c.UseVisualStyleBackColor = true;
            this.button_c.Click += new System.EventHandler(this.button_c_Click);
            // 
            // textBox_i
            // 
            resources.ApplyResources(this.textBox_i, "textBox_i");
            this.textBox_i.Name = "textBox_i";
            this.toolTip1.SetToolTip(this.textBox_i, resources.GetString("textBox_i.ToolTip"));
            this.textBox_i.Enter += new System.EventHandler(this.textBox_i_Enter);
            // 
            // button_j
            // 
            resources.ApplyResources(this.button_j, "button_j");
            this.button_j.Name = "button_j";
            this.toolTip1.SetToolTip(this.button_j, resources.GetString("button_j.ToolTip"));
            this.button_j.UseVisualStyleBackColor = true;
            this.button_j.Click += new System.EventHandler(this.button_j_Click);
            // 
            // textBox_a
            // 
            resources.ApplyResources(this.textBox_a, "textBox_a");
            this.textBox_a.Name = "textBox_a";
            this.toolTip1.SetToolTip(this.textBox_a, resources.GetString("textBox_a.ToolTip"));
            this.textBox_a.Enter += new System.EventHandler(this.textBox_a_Enter);
            // 
            // label_i
            // 
            resources.ApplyResources(this.label_i, "label_i");
            this.label_i.Name = "label_i";
            this.toolTip1.SetToolTip(this.label_i, resources.GetString("label_i.ToolTip"));
            // 
            // button_b
            // 
            resources.ApplyResources(this.button_b, "button_b");
            this.button_b.Name = "button_b";
            this.toolTip1.SetToolTip(this.button_b, resources.GetString("button_b.ToolTip"));
            this.button_b.UseVisualStyleBackColor = true;
            this.button_b.Click += new System.EventHandler(this.button_b_Click);
            // 
            // button_i
            // 
            resources.ApplyResources(this.button_i, "button_i");
            this.button_i.Name = "button_i";
            this.toolTip1.SetToolTip(this.button_i, resources.GetString("button_i.ToolTip"));
            this.button_i.UseVisualStyleBackColor = true;
            this.button_i.Click += new System.EventHandler(this.button_i_Click);
            // 
            // label_a
            // 
            resources.ApplyResources(this.label_a, "label_a");
            this.label_a.Name = "label_a";
            this.toolTip1.SetToolTip(this.label_a, resources.GetString("label_a.ToolTip"));
            // 
            // button_a
            // 
            resources.ApplyResources(this.button_a, "button_a");
            this.button_a.Name = "button_a";
            this.toolTip1.SetToolTip(this.button_a, resources.GetString("button_a.ToolTip"));
            this.button_a.UseVisualStyleBackColor = true;
            this.button_a.Click += new System.EventHandler(this.button_a_Click);
            // 
            // tabPageChannel
            // 
            resources.ApplyResources(this.tabPageChannel, "tabPageChannel");
            this.tabPageChannel.Controls.Add(this.panel2);
            this.tabPageChannel.Name = "tabPageChannel";
            this.toolTip1.SetToolTip(this.tabPageChannel, resources.GetString("tabPageChannel.ToolTip"));
            this.tabPageChannel.UseVisualStyleBackColor = true;
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Controls.Add(this.dataGridView1);
            this.panel2.Name = "panel2";
            this.toolTip1.SetToolTip(this.panel2, resources.GetString("panel2.ToolTip"));
            // 
            // dataGridView1
            // 
            resources.ApplyResources(this.dataGridView1, "dataGridView1");
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView1.ContextMenuStrip = this.contextMenuStrip1;
            this.dataGridView1.EnableHeadersVisualStyles = false;
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.RowTemplate.Height = 21;
            this.toolTip1.SetToolTip(this.dataGridView1, resources.GetString("dataGridView1.ToolTip"));
            this.dataGridView1.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView1_CellMouseDoubleClick);
            this.dataGridView1.RowHeaderMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView1_RowHeaderMouseDoubleClick);
            this.dataGridView1.RowPostPaint += new System.Windows.Forms.DataGridViewRowPostPaintEventHandler(this.dataGridView1_RowPostPaint);
            // 
            // contextMenuStrip1
            // 
            resources.ApplyResources(this.contextMenuStrip1, "contextMenuStrip1");
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.settingToolStripMenuItem,
            this.manualToolStripMenuItem,
            this.toolStripSeparator1,
            this.allClearToolStripMenuItem,
            this.clearToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.toolTip1.SetToolTip(this.contextMenuStrip1, resources.GetString("contextMenuStrip1.ToolTip"));
            // 
            // settingToolStripMenuItem
            // 
            resources.ApplyResources(this.settingToolStripMenuItem, "settingToolStripMenuItem");
            this.settingToolStripMenuItem.Name = "settingToolStripMenuItem";
            this.settingToolStripMenuItem.Click += new System.EventHandler(this.settingToolStripMenuItem_Click);
            // 
            // manualToolStripMenuItem
            // 
            resources.ApplyResources(this.manualToolStripMenuItem, "manualToolStripMenuItem");
            this.manualToolStripMenuItem.Name = "manualToolStripMenuItem";
            this.manualToolStripMenuItem.Click += new System.EventHandler(this.manualToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            // 
            // allClearToolStripMenuItem
            // 
            resources.ApplyResources(this.allClearToolStripMenuItem, "allClearToolStripMenuItem");
            this.allClearToolStripMenuItem.Name = "allClearToolStripMenuItem";
            this.allClearToolStripMenuItem.Click += new System.EventHandler(this.allClearToolStripMenuItem_Click);
            // 
            // clearToolStripMenuItem
            // 
            resources.ApplyResources(this.clearToolStripMenuItem, "clearToolStripMenuItem");
            this.clearToolStripMenuItem.Name = "clearToolStripMenuItem";
            this.clearToolStripMenuItem.Click += new System.EventHandler(this.clearToolStripMenuItem_Click);
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            resources.ApplyResources(this.splitContainer1.Panel1, "splitContainer1.Panel1");
            this.splitContainer1.Panel1.Controls.Add(this.splitContainer2);
            this.toolTip1.SetToolTip(this.splitContainer1.Panel1, resources.GetString("splitContainer1.Panel1.ToolTip"));
            // 
            // splitContainer1.Panel2
            // 
            resources.ApplyResources(this.splitContainer1.Panel2, "splitContainer1.Panel2");
            this.splitContainer1.Panel2.Controls.Add(this.buttonChSetting);
            this.splitContainer1.Panel2.Controls.Add(this.buttonOK);
            this.splitContainer1.Panel2.Controls.Add(this.buttonCancel);
            this.toolTip1.SetToolTip(this.splitContainer1.Panel2, resources.GetString("splitContainer1.Panel2.ToolTip"));
            this.toolTip1.SetToolTip(this.splitContainer1, resources.GetString("splitContainer1.ToolTip"));
            // 
            // buttonChSetting
            // 
            resources.ApplyResources(this.buttonChSetting, "buttonChSetting");
            this.buttonChSetting.Name = "buttonChSetting";
            this.toolTip1.SetToolTip(this.buttonChSetting, resources.GetString("buttonChSetting.ToolTip"));
            this.buttonChSetting.UseVisualStyleBackColor = true;
            this.buttonChSetting.Click += new System.EventHandler(this.buttonChSetting_Click);
            // 
            // buttonOK
            // 
            resources.ApplyResources(this.buttonOK, "buttonOK");
            this.buttonOK.Name = "buttonOK";
            this.toolTip1.SetToolTip(this.buttonOK, resources.GetString("buttonOK.ToolTip"));
            this.buttonOK.UseVisualStyleBackColor = true;
            this.buttonOK.Click += new System.EventHandler(this.buttonOK_Click);
            // 
            // buttonCancel
            // 
            resources.ApplyResources(this.buttonCancel, "buttonCancel");
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Name = "buttonCancel";
            this.toolTip1.SetToolTip(this.buttonCancel, resources.GetString("buttonCancel.ToolTip"));
            this.buttonCancel.UseVisualStyleBackColor = true;
            this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
            // 
            // FormulaSettingAdvancedFrm
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer1);
            this.Name = "FormulaSettingAdvancedFrm";
            this.toolTip1.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.Load += new System.EventHandler(this.FormulaSettingAdvanced_Load);
            this.Shown += new System.EventHandler(this.FormulaSettingAdvanced_Shown);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel1.PerformLayout();
            this.splitContainer2.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).EndInit();
            this.splitContainer2.ResumeLayout(false);
            this.groupBox_Operator.ResumeLayout(false);
            this.groupBox_Function.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.tabPageConstant.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.groupBox_ConstNum.ResumeLayout(false);
            this.tabPageChannel.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.contextMenuStrip1.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.SplitContainer splitContainer2;
        private System.Windows.Forms.GroupBox groupBox_Operator;
        private System.Windows.Forms.Button button_divided;
        private System.Windows.Forms.Button button_clear;
        private System.Windows.Forms.Button button_DEL;
        private System.Windows.Forms.Button button_BS;
        private System.Windows.Forms.Button button_space;
        private System.Windows.Forms.Button button_multiplied;
        private System.Windows.Forms.Button button_comma;
        private System.Windows.Forms.Button button_exponent;
        private System.Windows.Forms.Button button_num9;
        private System.Windows.Forms.Button button_num8;
        private System.Windows.Forms.Button button_minus;
        private System.Windows.Forms.Button button_num7;
        private System.Windows.Forms.Button button_num6;
        private System.Windows.Forms.Button button_num5;
        private System.Windows.Forms.Button button_parenthesis_L;
        private System.Windows.Forms.Button button_num3;
        private System.Windows.Forms.Button button_period;
        private System.Windows.Forms.Button button_num2;
        private System.Windows.Forms.Button button_num0;
        private System.Windows.Forms.Button button_num1;
        private System.Windows.Forms.Button button_parenthesis_R;
        private System.Windows.Forms.Button button_plus;
        private System.Windows.Forms.Button button_num4;
        private System.Windows.Forms.GroupBox groupBox_Function;
        private System.Windows.Forms.Button button_ATAN2;
        private System.Windows.Forms.Button button_ATAN;
        private System.Windows.Forms.Button button_ACOS;
        private System.Windows.Forms.Button button_ASIN;
        private System.Windows.Forms.Button button_TAN;
        private System.Windows.Forms.Button button_COS;
        private System.Windows.Forms.Button button_SIN;
        private System.Windows.Forms.Button button_CBR;
        private System.Windows.Forms.Button button_SQR;
        private System.Windows.Forms.Button button_LOG;
        private System.Windows.Forms.Button button_EXP;
        private System.Windows.Forms.Button button_LN;
        private System.Windows.Forms.Button button_FLOOR;
        private System.Windows.Forms.Button button_ROUND;
        private System.Windows.Forms.Button button_CEIL;
        private System.Windows.Forms.Button button_PWR;
        private System.Windows.Forms.Button button_ABS;
        private System.Windows.Forms.Label label_FormulaName;
        private System.Windows.Forms.ComboBox comboBox_formula_select;
        private System.Windows.Forms.Button button_formula_input;
        private System.Windows.Forms.Label label_formula;
        private System.Windows.Forms.TextBox textBox_formula;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPageConstant;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.GroupBox groupBox_ConstNum;
        private System.Windows.Forms.Button button_const_clear;
        private System.Windows.Forms.Button button_const_DEL;
        private System.Windows.Forms.Button button_const_BS;
        private System.Windows.Forms.Button button_const_sign;
        private System.Windows.Forms.Button button_const_exponent;
        private System.Windows.Forms.Button button_const_num9;
        private System.Windows.Forms.Button button_const_num8;
        private System.Windows.Forms.Button button_const_num7;
        private System.Windows.Forms.Button button_const_num6;
        private System.Windows.Forms.Button button_const_num5;
        private System.Windows.Forms.Button button_const_num4;
        private System.Windows.Forms.Button button_const_num3;
        private System.Windows.Forms.Button button__const_period;
        private System.Windows.Forms.Button button_const_num2;
        private System.Windows.Forms.Button button_const_num0;
        private System.Windows.Forms.Button button_const_num1;
        private System.Windows.Forms.TextBox textBox_p;
        private System.Windows.Forms.TextBox textBox_h;
        private System.Windows.Forms.Label label_p;
        private System.Windows.Forms.Label label_h;
        private System.Windows.Forms.TextBox textBox_o;
        private System.Windows.Forms.TextBox textBox_g;
        private System.Windows.Forms.Label label_o;
        private System.Windows.Forms.Label label_g;
        private System.Windows.Forms.TextBox textBox_n;
        private System.Windows.Forms.TextBox textBox_f;
        private System.Windows.Forms.Label label_n;
        private System.Windows.Forms.Label label_f;
        private System.Windows.Forms.TextBox textBox_m;
        private System.Windows.Forms.TextBox textBox_e;
        private System.Windows.Forms.Label label_m;
        private System.Windows.Forms.Label label_e;
        private System.Windows.Forms.TextBox textBox_l;
        private System.Windows.Forms.TextBox textBox_d;
        private System.Windows.Forms.Button button_p;
        private System.Windows.Forms.Button button_h;
        private System.Windows.Forms.Label label_l;
        private System.Windows.Forms.Label label_d;
        private System.Windows.Forms.Button button_o;
        private System.Windows.Forms.Button button_g;
        private System.Windows.Forms.TextBox textBox_k;
        private System.Windows.Forms.TextBox textBox_c;
        private System.Windows.Forms.Button button_n;
        private System.Windows.Forms.Button button_f;
        private System.Windows.Forms.Label label_k;
        private System.Windows.Forms.Label label_c;
        private System.Windows.Forms.Button button_m;
        private System.Windows.Forms.Button button_e;
        private System.Windows.Forms.TextBox textBox_j;
        private System.Windows.Forms.TextBox textBox_b;
        private System.Windows.Forms.Button button_l;
        private System.Windows.Forms.Button button_d;
        private System.Windows.Forms.Label label_j;
        private System.Windows.Forms.Label label_b;
        private System.Windows.Forms.Button button_k;
        private System.Windows.Forms.Button button_c;
        private System.Windows.Forms.TextBox textBox_i;
        private System.Windows.Forms.Button button_j;
        private System.Windows.Forms.TextBox textBox_a;
        private System.Windows.Forms.Label label_i;
        private System.Windows.Forms.Button button_b;
        private System.Windows.Forms.Button button_i;
        private System.Windows.Forms.Label label_a;
        private System.Windows.Forms.Button button_a;
        private System.Windows.Forms.TabPage tabPageChannel;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.DataGridView dataGridView1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem settingToolStripMenuItem;
        private System.Windows.Forms.Button buttonOK;
        private System.Windows.Forms.Button buttonCancel;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.ToolStripMenuItem manualToolStripMenuItem;
        private System.Windows.Forms.Button buttonChSetting;
        private System.Windows.Forms.ToolTip toolTip1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem allClearToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem clearToolStripMenuItem;
    }
}
