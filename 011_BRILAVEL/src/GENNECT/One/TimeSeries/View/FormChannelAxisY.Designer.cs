namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormChannelAxisY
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormChannelAxisY));
            this.tlpControl = new System.Windows.Forms.TableLayoutPanel();
            this.pnlBottom = new System.Windows.Forms.Panel();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.pnlTop = new System.Windows.Forms.Panel();
            this.gbxLimit = new System.Windows.Forms.GroupBox();
            this.lblLowerUnit = new System.Windows.Forms.Label();
            this.tbxLower = new System.Windows.Forms.TextBox();
            this.lblLower = new System.Windows.Forms.Label();
            this.lblUpperUnit = new System.Windows.Forms.Label();
            this.tbxUpper = new System.Windows.Forms.TextBox();
            this.lblUpper = new System.Windows.Forms.Label();
            this.rbtnFixedScale = new System.Windows.Forms.RadioButton();
            this.rbtnAutoScale = new System.Windows.Forms.RadioButton();
            this.tbxUnit = new System.Windows.Forms.TextBox();
            this.lblUnit = new System.Windows.Forms.Label();
            this.cbxUnitPrefix = new System.Windows.Forms.ComboBox();
            this.lblUnitPrefix = new System.Windows.Forms.Label();
            this.tbxName = new System.Windows.Forms.TextBox();
            this.lblName = new System.Windows.Forms.Label();
            this.tlpControl.SuspendLayout();
            this.pnlBottom.SuspendLayout();
            this.pnlTop.SuspendLayout();
            this.gbxLimit.SuspendLayout();
            this.SuspendLayout();
            // 
            // tlpControl
            // 
            resources.ApplyResources(this.tlpControl, "tlpControl");
            this.tlpControl.Controls.Add(this.pnlBottom, 0, 1);
            this.tlpControl.Controls.Add(this.pnlTop, 0, 0);
            this.tlpControl.Name = "tlpControl";
            // 
            // pnlBottom
            // 
            resources.ApplyResources(this.pnlBottom, "pnlBottom");
            this.pnlBottom.Controls.Add(this.btnOK);
            this.pnlBottom.Controls.Add(this.btnCancel);
            this.pnlBottom.Name = "pnlBottom";
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // pnlTop
            // 
            resources.ApplyResources(this.pnlTop, "pnlTop");
            this.pnlTop.BackColor = System.Drawing.SystemColors.Window;
            this.pnlTop.Controls.Add(this.gbxLimit);
            this.pnlTop.Controls.Add(this.tbxUnit);
            this.pnlTop.Controls.Add(this.lblUnit);
            this.pnlTop.Controls.Add(this.cbxUnitPrefix);
            this.pnlTop.Controls.Add(this.lblUnitPrefix);
            this.pnlTop.Controls.Add(this.tbxName);
            this.pnlTop.Controls.Add(this.lblName);
            this.pnlTop.ForeColor = System.Drawing.SystemColors.Window;
            this.pnlTop.Name = "pnlTop";
            // 
            // gbxLimit
            // 
            resources.ApplyResources(this.gbxLimit, "gbxLimit");
            this.gbxLimit.Controls.Add(this.lblLowerUnit);
            this.gbxLimit.Controls.Add(this.tbxLower);
            this.gbxLimit.Controls.Add(this.lblLower);
            this.gbxLimit.Controls.Add(this.lblUpperUnit);
            this.gbxLimit.Controls.Add(this.tbxUpper);
            this.gbxLimit.Controls.Add(this.lblUpper);
            this.gbxLimit.Controls.Add(this.rbtnFixedScale);
            this.gbxLimit.Controls.Add(this.rbtnAutoScale);
            this.gbxLimit.Name = "gbxLimit";
            this.gbxLimit.TabStop = false;
            // 
            // lblLowerUnit
            // 
            resources.ApplyResources(this.lblLowerUnit, "lblLowerUnit");
            this.lblLowerUnit.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblLowerUnit.Name = "lblLowerUnit";
            // 
            // tbxLower
            // 
            resources.ApplyResources(this.tbxLower, "tbxLower");
            this.tbxLower.Name = "tbxLower";
            // 
            // lblLower
            // 
            resources.ApplyResources(this.lblLower, "lblLower");
            this.lblLower.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblLower.Name = "lblLower";
            // 
            // lblUpperUnit
            // 
            resources.ApplyResources(this.lblUpperUnit, "lblUpperUnit");
            this.lblUpperUnit.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblUpperUnit.Name = "lblUpperUnit";
            // 
            // tbxUpper
            // 
            resources.ApplyResources(this.tbxUpper, "tbxUpper");
            this.tbxUpper.Name = "tbxUpper";
            // 
            // lblUpper
            // 
            resources.ApplyResources(this.lblUpper, "lblUpper");
            this.lblUpper.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblUpper.Name = "lblUpper";
            // 
            // rbtnFixedScale
            // 
            resources.ApplyResources(this.rbtnFixedScale, "rbtnFixedScale");
            this.rbtnFixedScale.ForeColor = System.Drawing.SystemColors.ControlText;
            this.rbtnFixedScale.Name = "rbtnFixedScale";
            this.rbtnFixedScale.TabStop = true;
            this.rbtnFixedScale.UseVisualStyleBackColor = true;
            // 
            // rbtnAutoScale
            // 
            resources.ApplyResources(this.rbtnAutoScale, "rbtnAutoScale");
            this.rbtnAutoScale.ForeColor = System.Drawing.SystemColors.ControlText;
            this.rbtnAutoScale.Name = "rbtnAutoScale";
            this.rbtnAutoScale.TabStop = true;
            this.rbtnAutoScale.UseVisualStyleBackColor = true;
            // 
            // tbxUnit
            // 
            resources.ApplyResources(this.tbxUnit, "tbxUnit");
            this.tbxUnit.Name = "tbxUnit";
            // 
            // lblUnit
            // 
            resources.ApplyResources(this.lblUnit, "lblUnit");
            this.lblUnit.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblUnit.Name = "lblUnit";
            // 
            // cbxUnitPrefix
            // 
            resources.ApplyResources(this.cbxUnitPrefix, "cbxUnitPrefix");
            this.cbxUnitPrefix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxUnitPrefix.FormattingEnabled = true;
            this.cbxUnitPrefix.Name = "cbxUnitPrefix";
            // 
            // lblUnitPrefix
            // 
            resources.ApplyResources(this.lblUnitPrefix, "lblUnitPrefix");
            this.lblUnitPrefix.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblUnitPrefix.Name = "lblUnitPrefix";
            // 
            // tbxName
            // 
            resources.ApplyResources(this.tbxName, "tbxName");
            this.tbxName.Name = "tbxName";
            // 
            // lblName
            // 
            resources.ApplyResources(this.lblName, "lblName");
            this.lblName.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblName.Name = "lblName";
            // 
            // FormChannelAxisY
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlpControl);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormChannelAxisY";
            this.tlpControl.ResumeLayout(false);
            this.pnlBottom.ResumeLayout(false);
            this.pnlTop.ResumeLayout(false);
            this.pnlTop.PerformLayout();
            this.gbxLimit.ResumeLayout(false);
            this.gbxLimit.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpControl;
        private System.Windows.Forms.Panel pnlBottom;
        private System.Windows.Forms.Panel pnlTop;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.TextBox tbxName;
        private System.Windows.Forms.Label lblName;
        private System.Windows.Forms.GroupBox gbxLimit;
        private System.Windows.Forms.TextBox tbxUnit;
        private System.Windows.Forms.Label lblUnit;
        private System.Windows.Forms.ComboBox cbxUnitPrefix;
        private System.Windows.Forms.Label lblUnitPrefix;
        private System.Windows.Forms.Label lblLowerUnit;
        private System.Windows.Forms.TextBox tbxLower;
        private System.Windows.Forms.Label lblLower;
        private System.Windows.Forms.Label lblUpperUnit;
        private System.Windows.Forms.TextBox tbxUpper;
        private System.Windows.Forms.Label lblUpper;
        private System.Windows.Forms.RadioButton rbtnFixedScale;
        private System.Windows.Forms.RadioButton rbtnAutoScale;
    }
}
