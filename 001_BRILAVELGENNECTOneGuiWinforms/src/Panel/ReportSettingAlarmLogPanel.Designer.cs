using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    partial class ReportSettingAlarmLogPanel
    {
        private System.ComponentModel.IContainer components = null;
        private GroupBox groupBox26;
        private RadioButton rbChNum;
        private CheckBox chkUserComment;
        private RadioButton rbChIDName;
        private RadioButton rbChDisplayName;
        private GroupBox groupBox27;
        private RadioButton rbInstrumentNum;
        private RadioButton rbModelSerial;
        private System.Windows.Forms.Panel panel1;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReportSettingAlarmLogPanel));
            groupBox26 = new GroupBox();
            rbChNum = new RadioButton();
            chkUserComment = new CheckBox();
            rbChIDName = new RadioButton();
            rbChDisplayName = new RadioButton();
            groupBox27 = new GroupBox();
            rbInstrumentNum = new RadioButton();
            rbModelSerial = new RadioButton();
            this.panel1 = new System.Windows.Forms.Panel();
            this.groupBox26.SuspendLayout();
            this.groupBox27.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox26
            // 
            resources.ApplyResources(this.groupBox26, "groupBox26");
            groupBox26.Controls.Add(this.rbChNum);
            groupBox26.Controls.Add(this.chkUserComment);
            groupBox26.Controls.Add(this.rbChIDName);
            groupBox26.Controls.Add(this.rbChDisplayName);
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
            groupBox27.Controls.Add(this.rbInstrumentNum);
            groupBox27.Controls.Add(this.rbModelSerial);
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
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.groupBox26);
            this.panel1.Controls.Add(this.groupBox27);
            this.panel1.Name = "panel1";
            // 
            // ReportSettingAlarmLogPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel1);
            this.Name = "ReportSettingAlarmLogPanel";
            this.groupBox26.ResumeLayout(false);
            this.groupBox26.PerformLayout();
            this.groupBox27.ResumeLayout(false);
            this.groupBox27.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
