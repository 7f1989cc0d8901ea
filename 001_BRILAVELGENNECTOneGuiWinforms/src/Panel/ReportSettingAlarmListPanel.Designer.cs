using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    partial class ReportSettingAlarmListPanel
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.GroupBox groupBox5;
        private ColorDialog.ButtonCustomColor btnMinColor;
        private ColorDialog.ButtonCustomColor btnMaxColor;
        private Label lblMinColor;
        private Label lblMaxColor;
        private CheckBox chkMaxHighlight;
        private CheckBox chkMinHighlight;
        private System.Windows.Forms.GroupBox groupBox4;
        private CheckBox chkSum;
        private CheckBox chkMin;
        private CheckBox chkMax;
        private CheckBox chkAvg;
        private System.Windows.Forms.GroupBox groupBox3;
        private RadioButton rb1hour;
        private RadioButton rb30min;
        private System.Windows.Forms.GroupBox groupBox2;
        private RadioButton rbChNum;
        private CheckBox chkUserComment;
        private RadioButton rbChIDName;
        private RadioButton rbChDisplayName;
        private System.Windows.Forms.GroupBox groupBox1;
        private RadioButton rbInstrumentNum;
        private RadioButton rbModelSerial;
        private System.Windows.Forms.ComboBox cbxColumnCount;
        private Label label1;
        private ColorDialog.ColorDialogEx colorDialogEx1;
        private ErrorProvider errorProvider1;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReportSettingAlarmListPanel));
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.btnMinColor = new ColorDialog.ButtonCustomColor();
            this.btnMaxColor = new ColorDialog.ButtonCustomColor();
            this.lblMinColor = new System.Windows.Forms.Label();
            this.lblMaxColor = new System.Windows.Forms.Label();
            this.chkMaxHighlight = new System.Windows.Forms.CheckBox();
            this.chkMinHighlight = new System.Windows.Forms.CheckBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.chkSum = new System.Windows.Forms.CheckBox();
            this.chkMin = new System.Windows.Forms.CheckBox();
            this.chkMax = new System.Windows.Forms.CheckBox();
            this.chkAvg = new System.Windows.Forms.CheckBox();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.rb1hour = new System.Windows.Forms.RadioButton();
            this.rb30min = new System.Windows.Forms.RadioButton();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.rbChNum = new System.Windows.Forms.RadioButton();
            this.chkUserComment = new System.Windows.Forms.CheckBox();
            this.rbChIDName = new System.Windows.Forms.RadioButton();
            this.rbChDisplayName = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rbInstrumentNum = new System.Windows.Forms.RadioButton();
            this.rbModelSerial = new System.Windows.Forms.RadioButton();
            this.cbxColumnCount = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.colorDialogEx1 = new ColorDialog.ColorDialogEx();
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.groupBox5.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.btnMinColor);
            this.groupBox5.Controls.Add(this.btnMaxColor);
            this.groupBox5.Controls.Add(this.lblMinColor);
            this.groupBox5.Controls.Add(this.lblMaxColor);
            this.groupBox5.Controls.Add(this.chkMaxHighlight);
            this.groupBox5.Controls.Add(this.chkMinHighlight);
            resources.ApplyResources(this.groupBox5, "groupBox5");
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.TabStop = false;
            // 
            // btnMinColor
            // 
            this.btnMinColor.Automatic = "Automatic";
            this.btnMinColor.Color = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(255)))));
            this.btnMinColor.ColorText = "0000FF";
            resources.ApplyResources(this.btnMinColor, "btnMinColor");
            this.btnMinColor.MoreColors = "Other color";
            this.btnMinColor.Name = "btnMinColor";
            this.btnMinColor.UseVisualStyleBackColor = true;
            // 
            // btnMaxColor
            // 
            this.btnMaxColor.Automatic = "Automatic";
            this.btnMaxColor.Color = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.btnMaxColor.ColorText = "FF0000";
            resources.ApplyResources(this.btnMaxColor, "btnMaxColor");
            this.btnMaxColor.MoreColors = "Other color";
            this.btnMaxColor.Name = "btnMaxColor";
            this.btnMaxColor.UseVisualStyleBackColor = true;
            // 
            // lblMinColor
            // 
            resources.ApplyResources(this.lblMinColor, "lblMinColor");
            this.lblMinColor.Name = "lblMinColor";
            // 
            // lblMaxColor
            // 
            resources.ApplyResources(this.lblMaxColor, "lblMaxColor");
            this.lblMaxColor.Name = "lblMaxColor";
            // 
            // chkMaxHighlight
            // 
            resources.ApplyResources(this.chkMaxHighlight, "chkMaxHighlight");
            this.chkMaxHighlight.Checked = true;
            this.chkMaxHighlight.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkMaxHighlight.Name = "chkMaxHighlight";
            this.chkMaxHighlight.UseVisualStyleBackColor = true;
            // 
            // chkMinHighlight
            // 
            resources.ApplyResources(this.chkMinHighlight, "chkMinHighlight");
            this.chkMinHighlight.Checked = true;
            this.chkMinHighlight.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkMinHighlight.Name = "chkMinHighlight";
            this.chkMinHighlight.UseVisualStyleBackColor = true;
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.chkSum);
            this.groupBox4.Controls.Add(this.chkMin);
            this.groupBox4.Controls.Add(this.chkMax);
            this.groupBox4.Controls.Add(this.chkAvg);
            resources.ApplyResources(this.groupBox4, "groupBox4");
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.TabStop = false;
            // 
            // chkSum
            // 
            resources.ApplyResources(this.chkSum, "chkSum");
            this.chkSum.Checked = true;
            this.chkSum.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkSum.Name = "chkSum";
            this.chkSum.UseVisualStyleBackColor = true;
            // 
            // chkMin
            // 
            resources.ApplyResources(this.chkMin, "chkMin");
            this.chkMin.Checked = true;
            this.chkMin.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkMin.Name = "chkMin";
            this.chkMin.UseVisualStyleBackColor = true;
            // 
            // chkMax
            // 
            resources.ApplyResources(this.chkMax, "chkMax");
            this.chkMax.Checked = true;
            this.chkMax.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkMax.Name = "chkMax";
            this.chkMax.UseVisualStyleBackColor = true;
            // 
            // chkAvg
            // 
            resources.ApplyResources(this.chkAvg, "chkAvg");
            this.chkAvg.Checked = true;
            this.chkAvg.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkAvg.Name = "chkAvg";
            this.chkAvg.UseVisualStyleBackColor = true;
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.rb1hour);
            this.groupBox3.Controls.Add(this.rb30min);
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // rb1hour
            // 
            resources.ApplyResources(this.rb1hour, "rb1hour");
            this.rb1hour.Checked = true;
            this.rb1hour.Name = "rb1hour";
            this.rb1hour.TabStop = true;
            this.rb1hour.UseVisualStyleBackColor = true;
            // 
            // rb30min
            // 
            resources.ApplyResources(this.rb30min, "rb30min");
            this.rb30min.Name = "rb30min";
            this.rb30min.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.rbChNum);
            this.groupBox2.Controls.Add(this.chkUserComment);
            this.groupBox2.Controls.Add(this.rbChIDName);
            this.groupBox2.Controls.Add(this.rbChDisplayName);
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // rbChNum
            // 
            resources.ApplyResources(this.rbChNum, "rbChNum");
            this.rbChNum.Name = "rbChNum";
            this.rbChNum.TabStop = true;
            this.rbChNum.UseVisualStyleBackColor = true;
            // 
            // chkUserComment
            // 
            resources.ApplyResources(this.chkUserComment, "chkUserComment");
            this.chkUserComment.Checked = true;
            this.chkUserComment.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkUserComment.Name = "chkUserComment";
            this.chkUserComment.UseVisualStyleBackColor = true;
            resources.ApplyResources(this.rbChIDName, "rbChIDName");
            this.rbChIDName.Checked = true;
            this.rbChIDName.Name = "rbChIDName";
            this.rbChIDName.TabStop = true;
            this.rbChIDName.UseVisualStyleBackColor = true;
            // 
            // rbChDisplayName
            // 
            resources.ApplyResources(this.rbChDisplayName, "rbChDisplayName");
            this.rbChDisplayName.Name = "rbChDisplayName";
            this.rbChDisplayName.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.rbInstrumentNum);
            this.groupBox1.Controls.Add(this.rbModelSerial);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // rbInstrumentNum
            // 
            resources.ApplyResources(this.rbInstrumentNum, "rbInstrumentNum");
            this.rbInstrumentNum.Name = "rbInstrumentNum";
            this.rbInstrumentNum.UseVisualStyleBackColor = true;
            // 
            // rbModelSerial
            // 
            resources.ApplyResources(this.rbModelSerial, "rbModelSerial");
            this.rbModelSerial.Checked = true;
            this.rbModelSerial.Name = "rbModelSerial";
            this.rbModelSerial.TabStop = true;
            this.rbModelSerial.UseVisualStyleBackColor = true;
            // 
            // cbxColumnCount
            // 
            this.cbxColumnCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbxColumnCount, "cbxColumnCount");
            this.cbxColumnCount.FormattingEnabled = true;
            this.cbxColumnCount.Items.AddRange(new object[] {
            resources.GetString("cbxColumnCount.Items"),
            resources.GetString("cbxColumnCount.Items1"),
            resources.GetString("cbxColumnCount.Items2")});
            this.cbxColumnCount.Name = "cbxColumnCount";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // colorDialogEx1
            // 
            this.colorDialogEx1.FullOpen = true;
            // 
            // errorProvider1
            // 
            this.errorProvider1.ContainerControl = this;
            // 
            // ReportSettingAlarmListPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.cbxColumnCount);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.groupBox5);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Name = "ReportSettingAlarmListPanel";
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
