using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class BarGraphItemSetPanel
    {
        /// <summary> 
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.GroupBox groupBox3;
        private NumericUpDown numHighValue;
        private Label label33;
        private CheckBox chkAutoCalc;
        private CheckBox checkBox3;
        private GroupBox groupBox2;
        private ButtonLineStyleControl btnDisplayRefLine;
        private Label label10;
        private Label label11;
        private NumericUpDown numRefLineValue;
        private CheckBox chkDisplayRefLine;
        private GroupBox groupBox1;
        private ButtonLineStyleControl btnCursorColor;
        private ButtonLineStyleControl btnBarColor;
        private ButtonLineStyleControl btnGraphColor;
        private ButtonLineStyleControl btnBackColor;
        private ButtonLineStyleControl btnVerticalAxis;
        private ButtonLineStyleControl btnDisplayHorizontalAxis;
        private CheckBox chkDisplayHorizontalAxis;
        private CheckBox chkDisplayVerticalAxis;
        private Label label14;
        private Label label9;
        private Label label8;
        private Label label15;
        private Label label7;
        private Label label6;
        private ButtonLineStyleControl btnBorderColor;
        private Label label1;
        private Button btnSameTopColor;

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
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.numHighValue = new System.Windows.Forms.NumericUpDown();
            this.label33 = new System.Windows.Forms.Label();
            this.chkAutoCalc = new System.Windows.Forms.CheckBox();
            this.checkBox3 = new System.Windows.Forms.CheckBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.label10 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.numRefLineValue = new System.Windows.Forms.NumericUpDown();
            this.chkDisplayRefLine = new System.Windows.Forms.CheckBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.chkDisplayHorizontalAxis = new System.Windows.Forms.CheckBox();
            this.chkDisplayVerticalAxis = new System.Windows.Forms.CheckBox();
            this.label14 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.btnSameTopColor = new System.Windows.Forms.Button();
            this.btnDisplayRefLine = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl();
            this.btnCursorColor = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl();
            this.btnBarColor = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl();
            this.btnBorderColor = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl();
            this.btnGraphColor = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl();
            this.btnBackColor = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl();
            this.btnVerticalAxis = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl();
            this.btnDisplayHorizontalAxis = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numHighValue)).BeginInit();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numRefLineValue)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox3
            // 
            this.groupBox3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox3.Controls.Add(this.numHighValue);
            this.groupBox3.Controls.Add(this.label33);
            this.groupBox3.Controls.Add(this.chkAutoCalc);
            this.groupBox3.Controls.Add(this.checkBox3);
            this.groupBox3.Location = new System.Drawing.Point(12, 311);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(316, 77);
            this.groupBox3.TabIndex = 2;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "縦軸範囲設定";
            // 
            // numHighValue
            // 
            this.numHighValue.DecimalPlaces = 2;
            this.numHighValue.Location = new System.Drawing.Point(133, 40);
            this.numHighValue.Maximum = new decimal(new int[] { 1000000000, 0, 0, 0 });
            this.numHighValue.Name = "numHighValue";
            this.numHighValue.Size = new System.Drawing.Size(120, 19);
            this.numHighValue.TabIndex = 2;
            // 
            // label33
            // 
            this.label33.AutoSize = true;
            this.label33.Location = new System.Drawing.Point(18, 44);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(41, 12);
            this.label33.TabIndex = 1;
            this.label33.Text = "上限値";
            // 
            // chkAutoCalc
            // 
            this.chkAutoCalc.AutoSize = true;
            this.chkAutoCalc.Location = new System.Drawing.Point(20, 19);
            this.chkAutoCalc.Name = "chkAutoCalc";
            this.chkAutoCalc.Size = new System.Drawing.Size(48, 16);
            this.chkAutoCalc.TabIndex = 0;
            this.chkAutoCalc.Text = "自動";
            this.chkAutoCalc.UseVisualStyleBackColor = true;
            // 
            // checkBox3
            // 
            this.checkBox3.AutoSize = true;
            this.checkBox3.Location = new System.Drawing.Point(20, 19);
            this.checkBox3.Name = "checkBox3";
            this.checkBox3.Size = new System.Drawing.Size(48, 16);
            this.checkBox3.TabIndex = 2;
            this.checkBox3.Text = "表示";
            this.checkBox3.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            this.groupBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox2.Controls.Add(this.btnDisplayRefLine);
            this.groupBox2.Controls.Add(this.label10);
            this.groupBox2.Controls.Add(this.label11);
            this.groupBox2.Controls.Add(this.numRefLineValue);
            this.groupBox2.Controls.Add(this.chkDisplayRefLine);
            this.groupBox2.Location = new System.Drawing.Point(12, 234);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(316, 71);
            this.groupBox2.TabIndex = 1;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "基準線";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(18, 24);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(17, 12);
            this.label10.TabIndex = 0;
            this.label10.Text = "色";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(18, 46);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(29, 12);
            this.label11.TabIndex = 3;
            this.label11.Text = "数値";
            // 
            // numRefLineValue
            // 
            this.numRefLineValue.DecimalPlaces = 2;
            this.numRefLineValue.Location = new System.Drawing.Point(133, 44);
            this.numRefLineValue.Maximum = new decimal(new int[] { 1000000000, 0, 0, 0 });
            this.numRefLineValue.Name = "numRefLineValue";
            this.numRefLineValue.Size = new System.Drawing.Size(120, 19);
            this.numRefLineValue.TabIndex = 4;
            // 
            // chkDisplayRefLine
            // 
            this.chkDisplayRefLine.AutoSize = true;
            this.chkDisplayRefLine.Location = new System.Drawing.Point(233, 19);
            this.chkDisplayRefLine.Name = "chkDisplayRefLine";
            this.chkDisplayRefLine.Size = new System.Drawing.Size(48, 16);
            this.chkDisplayRefLine.TabIndex = 2;
            this.chkDisplayRefLine.Text = "表示";
            this.chkDisplayRefLine.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Controls.Add(this.btnSameTopColor);
            this.groupBox1.Controls.Add(this.btnCursorColor);
            this.groupBox1.Controls.Add(this.btnBarColor);
            this.groupBox1.Controls.Add(this.btnBorderColor);
            this.groupBox1.Controls.Add(this.btnGraphColor);
            this.groupBox1.Controls.Add(this.btnBackColor);
            this.groupBox1.Controls.Add(this.btnVerticalAxis);
            this.groupBox1.Controls.Add(this.btnDisplayHorizontalAxis);
            this.groupBox1.Controls.Add(this.chkDisplayHorizontalAxis);
            this.groupBox1.Controls.Add(this.chkDisplayVerticalAxis);
            this.groupBox1.Controls.Add(this.label14);
            this.groupBox1.Controls.Add(this.label9);
            this.groupBox1.Controls.Add(this.label8);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.label15);
            this.groupBox1.Controls.Add(this.label7);
            this.groupBox1.Controls.Add(this.label6);
            this.groupBox1.Location = new System.Drawing.Point(12, 1);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(316, 227);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "色設定";
            // 
            // chkDisplayHorizontalAxis
            // 
            this.chkDisplayHorizontalAxis.AutoSize = true;
            this.chkDisplayHorizontalAxis.Location = new System.Drawing.Point(233, 167);
            this.chkDisplayHorizontalAxis.Name = "chkDisplayHorizontalAxis";
            this.chkDisplayHorizontalAxis.Size = new System.Drawing.Size(48, 16);
            this.chkDisplayHorizontalAxis.TabIndex = 8;
            this.chkDisplayHorizontalAxis.Text = "表示";
            this.chkDisplayHorizontalAxis.UseVisualStyleBackColor = true;
            // 
            // chkDisplayVerticalAxis
            // 
            this.chkDisplayVerticalAxis.AutoSize = true;
            this.chkDisplayVerticalAxis.Location = new System.Drawing.Point(233, 139);
            this.chkDisplayVerticalAxis.Name = "chkDisplayVerticalAxis";
            this.chkDisplayVerticalAxis.Size = new System.Drawing.Size(48, 16);
            this.chkDisplayVerticalAxis.TabIndex = 6;
            this.chkDisplayVerticalAxis.Text = "表示";
            this.chkDisplayVerticalAxis.UseVisualStyleBackColor = true;
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(18, 197);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(55, 12);
            this.label14.TabIndex = 14;
            this.label14.Text = "カーソル色";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(18, 168);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(65, 12);
            this.label9.TabIndex = 11;
            this.label9.Text = "横軸目盛線";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(18, 139);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(65, 12);
            this.label8.TabIndex = 8;
            this.label8.Text = "縦軸目盛線";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(18, 80);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(42, 12);
            this.label1.TabIndex = 4;
            this.label1.Text = "グラフ枠";
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Location = new System.Drawing.Point(18, 109);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(30, 12);
            this.label15.TabIndex = 6;
            this.label15.Text = "グラフ";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(18, 52);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(54, 12);
            this.label7.TabIndex = 2;
            this.label7.Text = "グラフ背景";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(18, 23);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(67, 12);
            this.label6.TabIndex = 0;
            this.label6.Text = "グラフ外エリア";
            // 
            // btnSameTopColor
            // 
            this.btnSameTopColor.Location = new System.Drawing.Point(219, 17);
            this.btnSameTopColor.Name = "btnSameTopColor";
            this.btnSameTopColor.Size = new System.Drawing.Size(92, 23);
            this.btnSameTopColor.TabIndex = 1;
            this.btnSameTopColor.Text = "上段と合わせる";
            this.btnSameTopColor.UseVisualStyleBackColor = true;
            // 
            // btnDisplayRefLine
            // 
            this.btnDisplayRefLine.Color = System.Drawing.Color.Red;
            this.btnDisplayRefLine.LineStyle = 0;
            this.btnDisplayRefLine.Location = new System.Drawing.Point(133, 15);
            this.btnDisplayRefLine.Name = "btnDisplayRefLine";
            this.btnDisplayRefLine.SettingMode = BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl.Mode.LineStyle;
            this.btnDisplayRefLine.Size = new System.Drawing.Size(80, 23);
            this.btnDisplayRefLine.TabIndex = 1;
            this.btnDisplayRefLine.UseVisualStyleBackColor = true;
            // 
            // btnCursorColor
            // 
            this.btnCursorColor.Color = System.Drawing.Color.Yellow;
            this.btnCursorColor.LineStyle = 0;
            this.btnCursorColor.Location = new System.Drawing.Point(133, 192);
            this.btnCursorColor.Name = "btnCursorColor";
            this.btnCursorColor.SettingMode = BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl.Mode.ColorOnly;
            this.btnCursorColor.Size = new System.Drawing.Size(80, 23);
            this.btnCursorColor.TabIndex = 9;
            this.btnCursorColor.UseVisualStyleBackColor = true;
            // 
            // btnBarColor
            // 
            this.btnBarColor.Color = System.Drawing.Color.DarkCyan;
            this.btnBarColor.LineStyle = 0;
            this.btnBarColor.Location = new System.Drawing.Point(133, 104);
            this.btnBarColor.Name = "btnBarColor";
            this.btnBarColor.SettingMode = BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl.Mode.ColorOnly;
            this.btnBarColor.Size = new System.Drawing.Size(80, 23);
            this.btnBarColor.TabIndex = 4;
            this.btnBarColor.UseVisualStyleBackColor = true;
            // 
            // btnBorderColor
            // 
            this.btnBorderColor.Color = System.Drawing.Color.White;
            this.btnBorderColor.LineStyle = 0;
            this.btnBorderColor.Location = new System.Drawing.Point(133, 75);
            this.btnBorderColor.Name = "btnBorderColor";
            this.btnBorderColor.SettingMode = BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl.Mode.ColorOnly;
            this.btnBorderColor.Size = new System.Drawing.Size(80, 23);
            this.btnBorderColor.TabIndex = 3;
            this.btnBorderColor.UseVisualStyleBackColor = true;
            // 
            // btnGraphColor
            // 
            this.btnGraphColor.Color = System.Drawing.Color.White;
            this.btnGraphColor.LineStyle = 0;
            this.btnGraphColor.Location = new System.Drawing.Point(133, 47);
            this.btnGraphColor.Name = "btnGraphColor";
            this.btnGraphColor.SettingMode = BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl.Mode.ColorOnly;
            this.btnGraphColor.Size = new System.Drawing.Size(80, 23);
            this.btnGraphColor.TabIndex = 2;
            this.btnGraphColor.UseVisualStyleBackColor = true;
            // 
            // btnBackColor
            // 
            this.btnBackColor.Color = System.Drawing.SystemColors.Control;
            this.btnBackColor.LineStyle = 0;
            this.btnBackColor.Location = new System.Drawing.Point(133, 17);
            this.btnBackColor.Name = "btnBackColor";
            this.btnBackColor.SettingMode = BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl.Mode.ColorOnly;
            this.btnBackColor.Size = new System.Drawing.Size(80, 23);
            this.btnBackColor.TabIndex = 0;
            this.btnBackColor.UseVisualStyleBackColor = true;
            // 
            // btnVerticalAxis
            // 
            this.btnVerticalAxis.Color = System.Drawing.Color.Black;
            this.btnVerticalAxis.LineStyle = 0;
            this.btnVerticalAxis.Location = new System.Drawing.Point(133, 134);
            this.btnVerticalAxis.Name = "btnVerticalAxis";
            this.btnVerticalAxis.SettingMode = BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl.Mode.LineStyle;
            this.btnVerticalAxis.Size = new System.Drawing.Size(80, 23);
            this.btnVerticalAxis.TabIndex = 5;
            this.btnVerticalAxis.UseVisualStyleBackColor = true;
            // 
            // btnDisplayHorizontalAxis
            // 
            this.btnDisplayHorizontalAxis.Color = System.Drawing.Color.Black;
            this.btnDisplayHorizontalAxis.LineStyle = 0;
            this.btnDisplayHorizontalAxis.Location = new System.Drawing.Point(133, 163);
            this.btnDisplayHorizontalAxis.Name = "btnDisplayHorizontalAxis";
            this.btnDisplayHorizontalAxis.SettingMode = BRILAVEL.GENNECT.One.TimeSeries.View.ButtonLineStyleControl.Mode.LineStyle;
            this.btnDisplayHorizontalAxis.Size = new System.Drawing.Size(80, 23);
            this.btnDisplayHorizontalAxis.TabIndex = 7;
            this.btnDisplayHorizontalAxis.UseVisualStyleBackColor = true;
            // 
            // BarGraphItemSetPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Name = "BarGraphItemSetPanel";
            this.Size = new System.Drawing.Size(340, 410);
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numHighValue)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numRefLineValue)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
