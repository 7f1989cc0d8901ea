namespace MonitoringLibrary.XViews
{
    partial class DigitDisplaySettingForm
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DigitDisplaySettingForm));
            this.splitContainerMain = new System.Windows.Forms.SplitContainer();
            this.dgvChannels = new System.Windows.Forms.DataGridView();
            this.tlpSetting = new System.Windows.Forms.TableLayoutPanel();
            this.pnlSettingBottom = new System.Windows.Forms.Panel();
            this.cbxApplyAll = new System.Windows.Forms.CheckBox();
            this.pnlSetting = new System.Windows.Forms.Panel();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rbtnModeAuto = new System.Windows.Forms.RadioButton();
            this.rbtnModeCustom = new System.Windows.Forms.RadioButton();
            this.gbxCustomSetting = new System.Windows.Forms.GroupBox();
            this.gbxPreview = new System.Windows.Forms.GroupBox();
            this.lblUnit = new System.Windows.Forms.Label();
            this.tbxPreview = new System.Windows.Forms.TextBox();
            this.nbxDigitNumber = new System.Windows.Forms.NumericUpDown();
            this.cbxUnitPrefix = new System.Windows.Forms.ComboBox();
            this.lblDigitNumber = new System.Windows.Forms.Label();
            this.lblUnitPrefix = new System.Windows.Forms.Label();
            this.btnApply = new System.Windows.Forms.Button();
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.pnlMainBottom = new System.Windows.Forms.Panel();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.cbxApplyAllSameUnit = new System.Windows.Forms.CheckBox();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerMain)).BeginInit();
            this.splitContainerMain.Panel1.SuspendLayout();
            this.splitContainerMain.Panel2.SuspendLayout();
            this.splitContainerMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvChannels)).BeginInit();
            this.tlpSetting.SuspendLayout();
            this.pnlSettingBottom.SuspendLayout();
            this.pnlSetting.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.gbxCustomSetting.SuspendLayout();
            this.gbxPreview.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nbxDigitNumber)).BeginInit();
            this.tlpMain.SuspendLayout();
            this.pnlMainBottom.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainerMain
            // 
            this.splitContainerMain.BackColor = System.Drawing.SystemColors.Window;
            resources.ApplyResources(this.splitContainerMain, "splitContainerMain");
            this.splitContainerMain.Name = "splitContainerMain";
            // 
            // splitContainerMain.Panel1
            // 
            this.splitContainerMain.Panel1.Controls.Add(this.dgvChannels);
            // 
            // splitContainerMain.Panel2
            // 
            this.splitContainerMain.Panel2.Controls.Add(this.tlpSetting);
            // 
            // dgvChannels
            // 
            this.dgvChannels.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.dgvChannels, "dgvChannels");
            this.dgvChannels.Name = "dgvChannels";
            this.dgvChannels.RowTemplate.Height = 21;
            // 
            // tlpSetting
            // 
            resources.ApplyResources(this.tlpSetting, "tlpSetting");
            this.tlpSetting.Controls.Add(this.pnlSettingBottom, 0, 1);
            this.tlpSetting.Controls.Add(this.pnlSetting, 0, 0);
            this.tlpSetting.Name = "tlpSetting";
            // 
            // pnlSettingBottom
            // 
            this.pnlSettingBottom.BackColor = System.Drawing.SystemColors.Window;
            this.pnlSettingBottom.Controls.Add(this.cbxApplyAllSameUnit);
            this.pnlSettingBottom.Controls.Add(this.cbxApplyAll);
            resources.ApplyResources(this.pnlSettingBottom, "pnlSettingBottom");
            this.pnlSettingBottom.Name = "pnlSettingBottom";
            // 
            // cbxApplyAll
            // 
            resources.ApplyResources(this.cbxApplyAll, "cbxApplyAll");
            this.cbxApplyAll.Name = "cbxApplyAll";
            this.cbxApplyAll.UseVisualStyleBackColor = true;
            // 
            // pnlSetting
            // 
            this.pnlSetting.BackColor = System.Drawing.SystemColors.Window;
            this.pnlSetting.Controls.Add(this.groupBox1);
            this.pnlSetting.Controls.Add(this.gbxCustomSetting);
            resources.ApplyResources(this.pnlSetting, "pnlSetting");
            this.pnlSetting.Name = "pnlSetting";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.rbtnModeAuto);
            this.groupBox1.Controls.Add(this.rbtnModeCustom);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // rbtnModeAuto
            // 
            resources.ApplyResources(this.rbtnModeAuto, "rbtnModeAuto");
            this.rbtnModeAuto.Name = "rbtnModeAuto";
            this.rbtnModeAuto.UseVisualStyleBackColor = true;
            // 
            // rbtnModeCustom
            // 
            resources.ApplyResources(this.rbtnModeCustom, "rbtnModeCustom");
            this.rbtnModeCustom.Name = "rbtnModeCustom";
            this.rbtnModeCustom.UseVisualStyleBackColor = true;
            // 
            // gbxCustomSetting
            // 
            resources.ApplyResources(this.gbxCustomSetting, "gbxCustomSetting");
            this.gbxCustomSetting.Controls.Add(this.gbxPreview);
            this.gbxCustomSetting.Controls.Add(this.nbxDigitNumber);
            this.gbxCustomSetting.Controls.Add(this.cbxUnitPrefix);
            this.gbxCustomSetting.Controls.Add(this.lblDigitNumber);
            this.gbxCustomSetting.Controls.Add(this.lblUnitPrefix);
            this.gbxCustomSetting.Name = "gbxCustomSetting";
            this.gbxCustomSetting.TabStop = false;
            // 
            // gbxPreview
            // 
            resources.ApplyResources(this.gbxPreview, "gbxPreview");
            this.gbxPreview.Controls.Add(this.lblUnit);
            this.gbxPreview.Controls.Add(this.tbxPreview);
            this.gbxPreview.Name = "gbxPreview";
            this.gbxPreview.TabStop = false;
            // 
            // lblUnit
            // 
            resources.ApplyResources(this.lblUnit, "lblUnit");
            this.lblUnit.Name = "lblUnit";
            // 
            // tbxPreview
            // 
            resources.ApplyResources(this.tbxPreview, "tbxPreview");
            this.tbxPreview.Name = "tbxPreview";
            this.tbxPreview.ReadOnly = true;
            // 
            // nbxDigitNumber
            // 
            resources.ApplyResources(this.nbxDigitNumber, "nbxDigitNumber");
            this.nbxDigitNumber.Maximum = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.nbxDigitNumber.Name = "nbxDigitNumber";
            // 
            // cbxUnitPrefix
            // 
            this.cbxUnitPrefix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxUnitPrefix.FormattingEnabled = true;
            resources.ApplyResources(this.cbxUnitPrefix, "cbxUnitPrefix");
            this.cbxUnitPrefix.Name = "cbxUnitPrefix";
            // 
            // lblDigitNumber
            // 
            resources.ApplyResources(this.lblDigitNumber, "lblDigitNumber");
            this.lblDigitNumber.Name = "lblDigitNumber";
            // 
            // lblUnitPrefix
            // 
            resources.ApplyResources(this.lblUnitPrefix, "lblUnitPrefix");
            this.lblUnitPrefix.Name = "lblUnitPrefix";
            // 
            // btnApply
            // 
            resources.ApplyResources(this.btnApply, "btnApply");
            this.btnApply.Name = "btnApply";
            this.btnApply.UseVisualStyleBackColor = true;
            // 
            // tlpMain
            // 
            resources.ApplyResources(this.tlpMain, "tlpMain");
            this.tlpMain.Controls.Add(this.splitContainerMain, 0, 0);
            this.tlpMain.Controls.Add(this.pnlMainBottom, 0, 1);
            this.tlpMain.Name = "tlpMain";
            // 
            // pnlMainBottom
            // 
            this.pnlMainBottom.Controls.Add(this.btnCancel);
            this.pnlMainBottom.Controls.Add(this.btnApply);
            this.pnlMainBottom.Controls.Add(this.btnOK);
            resources.ApplyResources(this.pnlMainBottom, "pnlMainBottom");
            this.pnlMainBottom.Name = "pnlMainBottom";
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            // 
            // cbxApplyAllSameUnit
            // 
            resources.ApplyResources(this.cbxApplyAllSameUnit, "cbxApplyAllSameUnit");
            this.cbxApplyAllSameUnit.Name = "cbxApplyAllSameUnit";
            this.cbxApplyAllSameUnit.UseVisualStyleBackColor = true;
            // 
            // DigitDisplaySettingForm
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlpMain);
            this.Name = "DigitDisplaySettingForm";
            this.ShowIcon = false;
            this.splitContainerMain.Panel1.ResumeLayout(false);
            this.splitContainerMain.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerMain)).EndInit();
            this.splitContainerMain.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvChannels)).EndInit();
            this.tlpSetting.ResumeLayout(false);
            this.pnlSettingBottom.ResumeLayout(false);
            this.pnlSettingBottom.PerformLayout();
            this.pnlSetting.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.gbxCustomSetting.ResumeLayout(false);
            this.gbxCustomSetting.PerformLayout();
            this.gbxPreview.ResumeLayout(false);
            this.gbxPreview.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nbxDigitNumber)).EndInit();
            this.tlpMain.ResumeLayout(false);
            this.pnlMainBottom.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.SplitContainer splitContainerMain;
        private System.Windows.Forms.DataGridView dgvChannels;
        private System.Windows.Forms.TableLayoutPanel tlpSetting;
        private System.Windows.Forms.Panel pnlMainBottom;
        private System.Windows.Forms.Panel pnlSettingBottom;
        private System.Windows.Forms.Panel pnlSetting;
        private System.Windows.Forms.RadioButton rbtnModeCustom;
        private System.Windows.Forms.RadioButton rbtnModeAuto;
        private System.Windows.Forms.GroupBox gbxCustomSetting;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.GroupBox gbxPreview;
        private System.Windows.Forms.NumericUpDown nbxDigitNumber;
        private System.Windows.Forms.ComboBox cbxUnitPrefix;
        private System.Windows.Forms.Label lblDigitNumber;
        private System.Windows.Forms.Label lblUnitPrefix;
        private System.Windows.Forms.Label lblUnit;
        private System.Windows.Forms.TextBox tbxPreview;
        private System.Windows.Forms.Button btnApply;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.CheckBox cbxApplyAll;
        private System.Windows.Forms.CheckBox cbxApplyAllSameUnit;
    }
}
