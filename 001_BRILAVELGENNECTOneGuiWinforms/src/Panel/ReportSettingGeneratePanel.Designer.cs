namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel {
    partial class ReportSettingGeneratePanel {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region コンポーネント デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReportSettingGeneratePanel));
            this.panel1 = new System.Windows.Forms.Panel();
            this.folderBrowserLogo = new System.Windows.Forms.TableLayoutPanel();
            this.btnLogoRef = new System.Windows.Forms.Button();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.cbxLogoFile = new System.Windows.Forms.ComboBox();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.numDecimal = new System.Windows.Forms.NumericUpDown();
            this.lblPreview = new System.Windows.Forms.Label();
            this.lblDecimalDigit = new System.Windows.Forms.Label();
            this.tbxPreview = new System.Windows.Forms.TextBox();
            this.rbDecimal = new System.Windows.Forms.RadioButton();
            this.rbExponential = new System.Windows.Forms.RadioButton();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.btnDetailSetting = new System.Windows.Forms.Button();
            this.chkAlarmLog = new System.Windows.Forms.CheckBox();
            this.chkAlarmGraph = new System.Windows.Forms.CheckBox();
            this.chkAlarmList = new System.Windows.Forms.CheckBox();
            this.chkGraph = new System.Windows.Forms.CheckBox();
            this.chkDataList = new System.Windows.Forms.CheckBox();
            this.chkChannelInfo = new System.Windows.Forms.CheckBox();
            this.chkInstrumentInfo = new System.Windows.Forms.CheckBox();
            this.tbxReportComment = new System.Windows.Forms.TextBox();
            this.tbxFileNameBody = new System.Windows.Forms.TextBox();
            this.lblLogo = new System.Windows.Forms.Label();
            this.lblComment = new System.Windows.Forms.Label();
            this.lblFileName = new System.Windows.Forms.Label();
            this.lblSaveMethod = new System.Windows.Forms.Label();
            this.lblSaveFormat = new System.Windows.Forms.Label();
            this.cbxSaveMethod = new System.Windows.Forms.ComboBox();
            this.cbxSaveFormat = new System.Windows.Forms.ComboBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.folderBrowserReport = new BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder.FolderBrowserControl();
            this.rbUserFolder = new System.Windows.Forms.RadioButton();
            this.rbGennectone = new System.Windows.Forms.RadioButton();
            this.chkReportOutput = new System.Windows.Forms.CheckBox();
            this.panel1.SuspendLayout();
            this.folderBrowserLogo.SuspendLayout();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDecimal)).BeginInit();
            this.groupBox2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.folderBrowserLogo);
            this.panel1.Controls.Add(this.cbxLogoFile);
            this.panel1.Controls.Add(this.groupBox3);
            this.panel1.Controls.Add(this.groupBox2);
            this.panel1.Controls.Add(this.tbxReportComment);
            this.panel1.Controls.Add(this.tbxFileNameBody);
            this.panel1.Controls.Add(this.lblLogo);
            this.panel1.Controls.Add(this.lblComment);
            this.panel1.Controls.Add(this.lblFileName);
            this.panel1.Controls.Add(this.lblSaveMethod);
            this.panel1.Controls.Add(this.lblSaveFormat);
            this.panel1.Controls.Add(this.cbxSaveMethod);
            this.panel1.Controls.Add(this.cbxSaveFormat);
            this.panel1.Controls.Add(this.groupBox1);
            this.panel1.Controls.Add(this.chkReportOutput);
            this.panel1.Name = "panel1";
            // 
            // folderBrowserLogo
            // 
            resources.ApplyResources(this.folderBrowserLogo, "folderBrowserLogo");
            this.folderBrowserLogo.Controls.Add(this.btnLogoRef, 1, 0);
            this.folderBrowserLogo.Controls.Add(this.textBox1, 0, 0);
            this.folderBrowserLogo.Name = "folderBrowserLogo";
            // 
            // btnLogoRef
            // 
            resources.ApplyResources(this.btnLogoRef, "btnLogoRef");
            this.btnLogoRef.Name = "btnLogoRef";
            this.btnLogoRef.UseVisualStyleBackColor = true;
            // 
            // textBox1
            // 
            resources.ApplyResources(this.textBox1, "textBox1");
            this.textBox1.Name = "textBox1";
            this.textBox1.ReadOnly = true;
            // 
            // cbxLogoFile
            // 
            resources.ApplyResources(this.cbxLogoFile, "cbxLogoFile");
            this.cbxLogoFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxLogoFile.FormattingEnabled = true;
            this.cbxLogoFile.Items.AddRange(new object[] {
            resources.GetString("cbxLogoFile.Items"),
            resources.GetString("cbxLogoFile.Items1"),
            resources.GetString("cbxLogoFile.Items2")});
            this.cbxLogoFile.Name = "cbxLogoFile";
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Controls.Add(this.numDecimal);
            this.groupBox3.Controls.Add(this.lblPreview);
            this.groupBox3.Controls.Add(this.lblDecimalDigit);
            this.groupBox3.Controls.Add(this.tbxPreview);
            this.groupBox3.Controls.Add(this.rbDecimal);
            this.groupBox3.Controls.Add(this.rbExponential);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // numDecimal
            // 
            resources.ApplyResources(this.numDecimal, "numDecimal");
            this.numDecimal.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.numDecimal.Name = "numDecimal";
            this.numDecimal.Value = new decimal(new int[] {
            3,
            0,
            0,
            0});
            // 
            // lblPreview
            // 
            resources.ApplyResources(this.lblPreview, "lblPreview");
            this.lblPreview.Name = "lblPreview";
            // 
            // lblDecimalDigit
            // 
            resources.ApplyResources(this.lblDecimalDigit, "lblDecimalDigit");
            this.lblDecimalDigit.Name = "lblDecimalDigit";
            // 
            // tbxPreview
            // 
            resources.ApplyResources(this.tbxPreview, "tbxPreview");
            this.tbxPreview.Name = "tbxPreview";
            // 
            // rbDecimal
            // 
            resources.ApplyResources(this.rbDecimal, "rbDecimal");
            this.rbDecimal.Checked = true;
            this.rbDecimal.Name = "rbDecimal";
            this.rbDecimal.TabStop = true;
            this.rbDecimal.UseVisualStyleBackColor = true;
            // 
            // rbExponential
            // 
            resources.ApplyResources(this.rbExponential, "rbExponential");
            this.rbExponential.Name = "rbExponential";
            this.rbExponential.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.btnDetailSetting);
            this.groupBox2.Controls.Add(this.chkAlarmLog);
            this.groupBox2.Controls.Add(this.chkAlarmGraph);
            this.groupBox2.Controls.Add(this.chkAlarmList);
            this.groupBox2.Controls.Add(this.chkGraph);
            this.groupBox2.Controls.Add(this.chkDataList);
            this.groupBox2.Controls.Add(this.chkChannelInfo);
            this.groupBox2.Controls.Add(this.chkInstrumentInfo);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // btnDetailSetting
            // 
            resources.ApplyResources(this.btnDetailSetting, "btnDetailSetting");
            this.btnDetailSetting.Name = "btnDetailSetting";
            this.btnDetailSetting.UseVisualStyleBackColor = true;
            // 
            // chkAlarmLog
            // 
            resources.ApplyResources(this.chkAlarmLog, "chkAlarmLog");
            this.chkAlarmLog.Name = "chkAlarmLog";
            this.chkAlarmLog.UseVisualStyleBackColor = true;
            // 
            // chkAlarmGraph
            // 
            resources.ApplyResources(this.chkAlarmGraph, "chkAlarmGraph");
            this.chkAlarmGraph.Name = "chkAlarmGraph";
            this.chkAlarmGraph.UseVisualStyleBackColor = true;
            // 
            // chkAlarmList
            // 
            resources.ApplyResources(this.chkAlarmList, "chkAlarmList");
            this.chkAlarmList.Name = "chkAlarmList";
            this.chkAlarmList.UseVisualStyleBackColor = true;
            // 
            // chkGraph
            // 
            resources.ApplyResources(this.chkGraph, "chkGraph");
            this.chkGraph.Checked = true;
            this.chkGraph.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkGraph.Name = "chkGraph";
            this.chkGraph.UseVisualStyleBackColor = true;
            // 
            // chkDataList
            // 
            resources.ApplyResources(this.chkDataList, "chkDataList");
            this.chkDataList.Checked = true;
            this.chkDataList.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkDataList.Name = "chkDataList";
            this.chkDataList.UseVisualStyleBackColor = true;
            // 
            // chkChannelInfo
            // 
            resources.ApplyResources(this.chkChannelInfo, "chkChannelInfo");
            this.chkChannelInfo.Checked = true;
            this.chkChannelInfo.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkChannelInfo.Name = "chkChannelInfo";
            this.chkChannelInfo.UseVisualStyleBackColor = true;
            // 
            // chkInstrumentInfo
            // 
            resources.ApplyResources(this.chkInstrumentInfo, "chkInstrumentInfo");
            this.chkInstrumentInfo.Checked = true;
            this.chkInstrumentInfo.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkInstrumentInfo.Name = "chkInstrumentInfo";
            this.chkInstrumentInfo.UseVisualStyleBackColor = true;
            // 
            // tbxReportComment
            // 
            resources.ApplyResources(this.tbxReportComment, "tbxReportComment");
            this.tbxReportComment.Name = "tbxReportComment";
            // 
            // tbxFileNameBody
            // 
            resources.ApplyResources(this.tbxFileNameBody, "tbxFileNameBody");
            this.tbxFileNameBody.Name = "tbxFileNameBody";
            // 
            // lblLogo
            // 
            resources.ApplyResources(this.lblLogo, "lblLogo");
            this.lblLogo.Name = "lblLogo";
            // 
            // lblComment
            // 
            resources.ApplyResources(this.lblComment, "lblComment");
            this.lblComment.Name = "lblComment";
            // 
            // lblFileName
            // 
            resources.ApplyResources(this.lblFileName, "lblFileName");
            this.lblFileName.Name = "lblFileName";
            // 
            // lblSaveMethod
            // 
            resources.ApplyResources(this.lblSaveMethod, "lblSaveMethod");
            this.lblSaveMethod.Name = "lblSaveMethod";
            // 
            // lblSaveFormat
            // 
            resources.ApplyResources(this.lblSaveFormat, "lblSaveFormat");
            this.lblSaveFormat.Name = "lblSaveFormat";
            // 
            // cbxSaveMethod
            // 
            resources.ApplyResources(this.cbxSaveMethod, "cbxSaveMethod");
            this.cbxSaveMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxSaveMethod.FormattingEnabled = true;
            this.cbxSaveMethod.Items.AddRange(new object[] {
            resources.GetString("cbxSaveMethod.Items"),
            resources.GetString("cbxSaveMethod.Items1")});
            this.cbxSaveMethod.Name = "cbxSaveMethod";
            // 
            // cbxSaveFormat
            // 
            resources.ApplyResources(this.cbxSaveFormat, "cbxSaveFormat");
            this.cbxSaveFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxSaveFormat.FormattingEnabled = true;
            this.cbxSaveFormat.Items.AddRange(new object[] {
            resources.GetString("cbxSaveFormat.Items")});
            this.cbxSaveFormat.Name = "cbxSaveFormat";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.folderBrowserReport);
            this.groupBox1.Controls.Add(this.rbUserFolder);
            this.groupBox1.Controls.Add(this.rbGennectone);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // folderBrowserReport
            // 
            resources.ApplyResources(this.folderBrowserReport, "folderBrowserReport");
            this.folderBrowserReport.Name = "folderBrowserReport";
            // 
            // rbUserFolder
            // 
            resources.ApplyResources(this.rbUserFolder, "rbUserFolder");
            this.rbUserFolder.Name = "rbUserFolder";
            this.rbUserFolder.UseVisualStyleBackColor = true;
            // 
            // rbGennectone
            // 
            resources.ApplyResources(this.rbGennectone, "rbGennectone");
            this.rbGennectone.Checked = true;
            this.rbGennectone.Name = "rbGennectone";
            this.rbGennectone.TabStop = true;
            this.rbGennectone.UseVisualStyleBackColor = true;
            // 
            // chkReportOutput
            // 
            resources.ApplyResources(this.chkReportOutput, "chkReportOutput");
            this.chkReportOutput.Checked = true;
            this.chkReportOutput.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkReportOutput.Name = "chkReportOutput";
            this.chkReportOutput.UseVisualStyleBackColor = true;
            // 
            // ReportSettingGeneratePanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel1);
            this.Name = "ReportSettingGeneratePanel";
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.folderBrowserLogo.ResumeLayout(false);
            this.folderBrowserLogo.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDecimal)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.NumericUpDown numDecimal;
        private System.Windows.Forms.Label lblPreview;
        private System.Windows.Forms.Label lblDecimalDigit;
        private System.Windows.Forms.TextBox tbxPreview;
        private System.Windows.Forms.RadioButton rbDecimal;
        private System.Windows.Forms.RadioButton rbExponential;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Button btnDetailSetting;
        private System.Windows.Forms.CheckBox chkAlarmLog;
        private System.Windows.Forms.CheckBox chkAlarmGraph;
        private System.Windows.Forms.CheckBox chkAlarmList;
        private System.Windows.Forms.CheckBox chkGraph;
        private System.Windows.Forms.CheckBox chkDataList;
        private System.Windows.Forms.CheckBox chkChannelInfo;
        private System.Windows.Forms.CheckBox chkInstrumentInfo;
        private System.Windows.Forms.TextBox tbxReportComment;
        private System.Windows.Forms.TextBox tbxFileNameBody;
        private System.Windows.Forms.Label lblLogo;
        private System.Windows.Forms.Label lblComment;
        private System.Windows.Forms.Label lblFileName;
        private System.Windows.Forms.Label lblSaveMethod;
        private System.Windows.Forms.Label lblSaveFormat;
        private System.Windows.Forms.ComboBox cbxSaveMethod;
        private System.Windows.Forms.ComboBox cbxSaveFormat;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.RadioButton rbUserFolder;
        private System.Windows.Forms.RadioButton rbGennectone;
        private System.Windows.Forms.CheckBox chkReportOutput;
        private System.Windows.Forms.ComboBox cbxLogoFile;
        private BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder.FolderBrowserControl folderBrowserReport;
        private System.Windows.Forms.TableLayoutPanel folderBrowserLogo;
        private System.Windows.Forms.Button btnLogoRef;
        private System.Windows.Forms.TextBox textBox1;
    }
}
