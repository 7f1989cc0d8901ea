namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    partial class ReportSettingAlarmGraphPanel
    {
        /// <summary> 
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージドリソースが破棄される場合 true、破棄されない場合は false です。</param>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReportSettingAlarmGraphPanel));
            this.panel1 = new System.Windows.Forms.Panel();
            this.groupBox20 = new System.Windows.Forms.GroupBox();
            this.cbxXaxisScaleInterval = new System.Windows.Forms.ComboBox();
            this.lblXaxisScaleInterval = new System.Windows.Forms.Label();
            this.lblXaxisScaleLine = new System.Windows.Forms.Label();
            this.chkXaxisScaleLine = new System.Windows.Forms.CheckBox();
            this.groupBox21 = new System.Windows.Forms.GroupBox();
            this.cbxXaxisScaleLabelSize = new System.Windows.Forms.ComboBox();
            this.lblXaxisScaleLabelSize = new System.Windows.Forms.Label();
            this.chkXaxisScaleLabel = new System.Windows.Forms.CheckBox();
            this.groupBox22 = new System.Windows.Forms.GroupBox();
            this.cbxXaxisLabelSize = new System.Windows.Forms.ComboBox();
            this.lblXaxisLabelSize = new System.Windows.Forms.Label();
            this.chkXaxisLabel = new System.Windows.Forms.CheckBox();
            this.groupBox23 = new System.Windows.Forms.GroupBox();
            this.groupBox28 = new System.Windows.Forms.GroupBox();
            this.rbSameScale = new System.Windows.Forms.RadioButton();
            this.rbAutoScale = new System.Windows.Forms.RadioButton();
            this.lblYaxisScaleLine = new System.Windows.Forms.Label();
            this.chkYaxisScaleLine = new System.Windows.Forms.CheckBox();
            this.groupBox24 = new System.Windows.Forms.GroupBox();
            this.cbxYaxisScaleLabelSize = new System.Windows.Forms.ComboBox();
            this.lblYaxisScaleLabelSize = new System.Windows.Forms.Label();
            this.chkYaxisScaleLabel = new System.Windows.Forms.CheckBox();
            this.groupBox25 = new System.Windows.Forms.GroupBox();
            this.cbxYaxisLabelSize = new System.Windows.Forms.ComboBox();
            this.lblYaxisLabelSize = new System.Windows.Forms.Label();
            this.chkYaxisLabel = new System.Windows.Forms.CheckBox();
            this.groupBox26 = new System.Windows.Forms.GroupBox();
            this.rbChNum = new System.Windows.Forms.RadioButton();
            this.chkUserComment = new System.Windows.Forms.CheckBox();
            this.rbChIDName = new System.Windows.Forms.RadioButton();
            this.rbChDisplayName = new System.Windows.Forms.RadioButton();
            this.groupBox27 = new System.Windows.Forms.GroupBox();
            this.rbInstrumentNum = new System.Windows.Forms.RadioButton();
            this.rbModelSerial = new System.Windows.Forms.RadioButton();
            this.panel1.SuspendLayout();
            this.groupBox20.SuspendLayout();
            this.groupBox21.SuspendLayout();
            this.groupBox22.SuspendLayout();
            this.groupBox23.SuspendLayout();
            this.groupBox28.SuspendLayout();
            this.groupBox24.SuspendLayout();
            this.groupBox25.SuspendLayout();
            this.groupBox26.SuspendLayout();
            this.groupBox27.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.groupBox20);
            this.panel1.Controls.Add(this.groupBox23);
            this.panel1.Controls.Add(this.groupBox26);
            this.panel1.Controls.Add(this.groupBox27);
            this.panel1.Name = "panel1";
            // 
            // groupBox20
            // 
            resources.ApplyResources(this.groupBox20, "groupBox20");
            this.groupBox20.Controls.Add(this.cbxXaxisScaleInterval);
            this.groupBox20.Controls.Add(this.lblXaxisScaleInterval);
            this.groupBox20.Controls.Add(this.lblXaxisScaleLine);
            this.groupBox20.Controls.Add(this.chkXaxisScaleLine);
            this.groupBox20.Controls.Add(this.groupBox21);
            this.groupBox20.Controls.Add(this.groupBox22);
            this.groupBox20.Name = "groupBox20";
            this.groupBox20.TabStop = false;
            // 
            // cbxXaxisScaleInterval
            // 
            resources.ApplyResources(this.cbxXaxisScaleInterval, "cbxXaxisScaleInterval");
            this.cbxXaxisScaleInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxXaxisScaleInterval.FormattingEnabled = true;
            this.cbxXaxisScaleInterval.Items.AddRange(new object[] {
            resources.GetString("cbxXaxisScaleInterval.Items"),
            resources.GetString("cbxXaxisScaleInterval.Items1")});
            this.cbxXaxisScaleInterval.Name = "cbxXaxisScaleInterval";
            // 
            // lblXaxisScaleInterval
            // 
            resources.ApplyResources(this.lblXaxisScaleInterval, "lblXaxisScaleInterval");
            this.lblXaxisScaleInterval.Name = "lblXaxisScaleInterval";
            // 
            // lblXaxisScaleLine
            // 
            resources.ApplyResources(this.lblXaxisScaleLine, "lblXaxisScaleLine");
            this.lblXaxisScaleLine.Name = "lblXaxisScaleLine";
            // 
            // chkXaxisScaleLine
            // 
            resources.ApplyResources(this.chkXaxisScaleLine, "chkXaxisScaleLine");
            this.chkXaxisScaleLine.Checked = true;
            this.chkXaxisScaleLine.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkXaxisScaleLine.Name = "chkXaxisScaleLine";
            this.chkXaxisScaleLine.UseVisualStyleBackColor = true;
            // 
            // groupBox21
            // 
            resources.ApplyResources(this.groupBox21, "groupBox21");
            this.groupBox21.Controls.Add(this.cbxXaxisScaleLabelSize);
            this.groupBox21.Controls.Add(this.lblXaxisScaleLabelSize);
            this.groupBox21.Controls.Add(this.chkXaxisScaleLabel);
            this.groupBox21.Name = "groupBox21";
            this.groupBox21.TabStop = false;
            // 
            // cbxXaxisScaleLabelSize
            // 
            resources.ApplyResources(this.cbxXaxisScaleLabelSize, "cbxXaxisScaleLabelSize");
            this.cbxXaxisScaleLabelSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxXaxisScaleLabelSize.FormattingEnabled = true;
            this.cbxXaxisScaleLabelSize.Name = "cbxXaxisScaleLabelSize";
            // 
            // lblXaxisScaleLabelSize
            // 
            resources.ApplyResources(this.lblXaxisScaleLabelSize, "lblXaxisScaleLabelSize");
            this.lblXaxisScaleLabelSize.Name = "lblXaxisScaleLabelSize";
            // 
            // chkXaxisScaleLabel
            // 
            resources.ApplyResources(this.chkXaxisScaleLabel, "chkXaxisScaleLabel");
            this.chkXaxisScaleLabel.Checked = true;
            this.chkXaxisScaleLabel.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkXaxisScaleLabel.Name = "chkXaxisScaleLabel";
            this.chkXaxisScaleLabel.UseVisualStyleBackColor = true;
            // 
            // groupBox22
            // 
            resources.ApplyResources(this.groupBox22, "groupBox22");
            this.groupBox22.Controls.Add(this.cbxXaxisLabelSize);
            this.groupBox22.Controls.Add(this.lblXaxisLabelSize);
            this.groupBox22.Controls.Add(this.chkXaxisLabel);
            this.groupBox22.Name = "groupBox22";
            this.groupBox22.TabStop = false;
            // 
            // cbxXaxisLabelSize
            // 
            resources.ApplyResources(this.cbxXaxisLabelSize, "cbxXaxisLabelSize");
            this.cbxXaxisLabelSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxXaxisLabelSize.FormattingEnabled = true;
            this.cbxXaxisLabelSize.Name = "cbxXaxisLabelSize";
            // 
            // lblXaxisLabelSize
            // 
            resources.ApplyResources(this.lblXaxisLabelSize, "lblXaxisLabelSize");
            this.lblXaxisLabelSize.Name = "lblXaxisLabelSize";
            // 
            // chkXaxisLabel
            // 
            resources.ApplyResources(this.chkXaxisLabel, "chkXaxisLabel");
            this.chkXaxisLabel.Name = "chkXaxisLabel";
            this.chkXaxisLabel.UseVisualStyleBackColor = true;
            // 
            // groupBox23
            // 
            resources.ApplyResources(this.groupBox23, "groupBox23");
            this.groupBox23.Controls.Add(this.groupBox28);
            this.groupBox23.Controls.Add(this.lblYaxisScaleLine);
            this.groupBox23.Controls.Add(this.chkYaxisScaleLine);
            this.groupBox23.Controls.Add(this.groupBox24);
            this.groupBox23.Controls.Add(this.groupBox25);
            this.groupBox23.Name = "groupBox23";
            this.groupBox23.TabStop = false;
            // 
            // groupBox28
            // 
            resources.ApplyResources(this.groupBox28, "groupBox28");
            this.groupBox28.Controls.Add(this.rbSameScale);
            this.groupBox28.Controls.Add(this.rbAutoScale);
            this.groupBox28.Name = "groupBox28";
            this.groupBox28.TabStop = false;
            // 
            // rbSameScale
            // 
            resources.ApplyResources(this.rbSameScale, "rbSameScale");
            this.rbSameScale.Checked = true;
            this.rbSameScale.Name = "rbSameScale";
            this.rbSameScale.TabStop = true;
            this.rbSameScale.UseVisualStyleBackColor = true;
            // 
            // rbAutoScale
            // 
            resources.ApplyResources(this.rbAutoScale, "rbAutoScale");
            this.rbAutoScale.Name = "rbAutoScale";
            this.rbAutoScale.UseVisualStyleBackColor = true;
            // 
            // lblYaxisScaleLine
            // 
            resources.ApplyResources(this.lblYaxisScaleLine, "lblYaxisScaleLine");
            this.lblYaxisScaleLine.Name = "lblYaxisScaleLine";
            // 
            // chkYaxisScaleLine
            // 
            resources.ApplyResources(this.chkYaxisScaleLine, "chkYaxisScaleLine");
            this.chkYaxisScaleLine.Checked = true;
            this.chkYaxisScaleLine.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkYaxisScaleLine.Name = "chkYaxisScaleLine";
            this.chkYaxisScaleLine.UseVisualStyleBackColor = true;
            // 
            // groupBox24
            // 
            resources.ApplyResources(this.groupBox24, "groupBox24");
            this.groupBox24.Controls.Add(this.cbxYaxisScaleLabelSize);
            this.groupBox24.Controls.Add(this.lblYaxisScaleLabelSize);
            this.groupBox24.Controls.Add(this.chkYaxisScaleLabel);
            this.groupBox24.Name = "groupBox24";
            this.groupBox24.TabStop = false;
            // 
            // cbxYaxisScaleLabelSize
            // 
            resources.ApplyResources(this.cbxYaxisScaleLabelSize, "cbxYaxisScaleLabelSize");
            this.cbxYaxisScaleLabelSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxYaxisScaleLabelSize.FormattingEnabled = true;
            this.cbxYaxisScaleLabelSize.Name = "cbxYaxisScaleLabelSize";
            // 
            // lblYaxisScaleLabelSize
            // 
            resources.ApplyResources(this.lblYaxisScaleLabelSize, "lblYaxisScaleLabelSize");
            this.lblYaxisScaleLabelSize.Name = "lblYaxisScaleLabelSize";
            // 
            // chkYaxisScaleLabel
            // 
            resources.ApplyResources(this.chkYaxisScaleLabel, "chkYaxisScaleLabel");
            this.chkYaxisScaleLabel.Checked = true;
            this.chkYaxisScaleLabel.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkYaxisScaleLabel.Name = "chkYaxisScaleLabel";
            this.chkYaxisScaleLabel.UseVisualStyleBackColor = true;
            // 
            // groupBox25
            // 
            resources.ApplyResources(this.groupBox25, "groupBox25");
            this.groupBox25.Controls.Add(this.cbxYaxisLabelSize);
            this.groupBox25.Controls.Add(this.lblYaxisLabelSize);
            this.groupBox25.Controls.Add(this.chkYaxisLabel);
            this.groupBox25.Name = "groupBox25";
            this.groupBox25.TabStop = false;
            // 
            // cbxYaxisLabelSize
            // 
            resources.ApplyResources(this.cbxYaxisLabelSize, "cbxYaxisLabelSize");
            this.cbxYaxisLabelSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxYaxisLabelSize.FormattingEnabled = true;
            this.cbxYaxisLabelSize.Name = "cbxYaxisLabelSize";
            // 
            // lblYaxisLabelSize
            // 
            resources.ApplyResources(this.lblYaxisLabelSize, "lblYaxisLabelSize");
            this.lblYaxisLabelSize.Name = "lblYaxisLabelSize";
            // 
            // chkYaxisLabel
            // 
            resources.ApplyResources(this.chkYaxisLabel, "chkYaxisLabel");
            this.chkYaxisLabel.Checked = true;
            this.chkYaxisLabel.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkYaxisLabel.Name = "chkYaxisLabel";
            this.chkYaxisLabel.UseVisualStyleBackColor = true;
            // 
            // groupBox26
            // 
            resources.ApplyResources(this.groupBox26, "groupBox26");
            this.groupBox26.Controls.Add(this.rbChNum);
            this.groupBox26.Controls.Add(this.chkUserComment);
            this.groupBox26.Controls.Add(this.rbChIDName);
            this.groupBox26.Controls.Add(this.rbChDisplayName);
            this.groupBox26.Name = "groupBox26";
            this.groupBox26.TabStop = false;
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
            // 
            // rbChIDName
            // 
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
            // groupBox27
            // 
            resources.ApplyResources(this.groupBox27, "groupBox27");
            this.groupBox27.Controls.Add(this.rbInstrumentNum);
            this.groupBox27.Controls.Add(this.rbModelSerial);
            this.groupBox27.Name = "groupBox27";
            this.groupBox27.TabStop = false;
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
            // ReportSettingAlarmGraphPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel1);
            this.Name = "ReportSettingAlarmGraphPanel";
            this.panel1.ResumeLayout(false);
            this.groupBox20.ResumeLayout(false);
            this.groupBox20.PerformLayout();
            this.groupBox21.ResumeLayout(false);
            this.groupBox21.PerformLayout();
            this.groupBox22.ResumeLayout(false);
            this.groupBox22.PerformLayout();
            this.groupBox23.ResumeLayout(false);
            this.groupBox23.PerformLayout();
            this.groupBox28.ResumeLayout(false);
            this.groupBox28.PerformLayout();
            this.groupBox24.ResumeLayout(false);
            this.groupBox24.PerformLayout();
            this.groupBox25.ResumeLayout(false);
            this.groupBox25.PerformLayout();
            this.groupBox26.ResumeLayout(false);
            this.groupBox26.PerformLayout();
            this.groupBox27.ResumeLayout(false);
            this.groupBox27.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.GroupBox groupBox26;
        private System.Windows.Forms.GroupBox groupBox27;
        private System.Windows.Forms.GroupBox groupBox23;
        private System.Windows.Forms.GroupBox groupBox28;
        private System.Windows.Forms.RadioButton rbSameScale;
        private System.Windows.Forms.RadioButton rbAutoScale;
        private System.Windows.Forms.Label lblYaxisScaleLine;
        private System.Windows.Forms.CheckBox chkYaxisScaleLine;
        private System.Windows.Forms.GroupBox groupBox24;
        private System.Windows.Forms.ComboBox cbxYaxisScaleLabelSize;
        private System.Windows.Forms.Label lblYaxisScaleLabelSize;
        private System.Windows.Forms.CheckBox chkYaxisScaleLabel;
        private System.Windows.Forms.GroupBox groupBox25;
        private System.Windows.Forms.ComboBox cbxYaxisLabelSize;
        private System.Windows.Forms.Label lblYaxisLabelSize;
        private System.Windows.Forms.CheckBox chkYaxisLabel;
        private System.Windows.Forms.GroupBox groupBox20;
        private System.Windows.Forms.ComboBox cbxXaxisScaleInterval;
        private System.Windows.Forms.Label lblXaxisScaleInterval;
        private System.Windows.Forms.Label lblXaxisScaleLine;
        private System.Windows.Forms.CheckBox chkXaxisScaleLine;
        private System.Windows.Forms.GroupBox groupBox21;
        private System.Windows.Forms.ComboBox cbxXaxisScaleLabelSize;
        private System.Windows.Forms.Label lblXaxisScaleLabelSize;
        private System.Windows.Forms.CheckBox chkXaxisScaleLabel;
        private System.Windows.Forms.GroupBox groupBox22;
        private System.Windows.Forms.ComboBox cbxXaxisLabelSize;
        private System.Windows.Forms.Label lblXaxisLabelSize;
        private System.Windows.Forms.CheckBox chkXaxisLabel;
        private System.Windows.Forms.RadioButton rbModelSerial;
        private System.Windows.Forms.RadioButton rbInstrumentNum;
        private System.Windows.Forms.RadioButton rbChNum;
        private System.Windows.Forms.CheckBox chkUserComment;
        private System.Windows.Forms.RadioButton rbChIDName;
        private System.Windows.Forms.RadioButton rbChDisplayName;
    }
}
