namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormChannelSet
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormChannelSet));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            this.lblUnit = new System.Windows.Forms.Label();
            this.tbxUnit = new System.Windows.Forms.TextBox();
            this.lblAuxUnit = new System.Windows.Forms.Label();
            this.grpMeasuredValueDisplayFormat = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.radIndex = new System.Windows.Forms.RadioButton();
            this.radEffectiveDigits = new System.Windows.Forms.RadioButton();
            this.grpPreView = new System.Windows.Forms.GroupBox();
            this.tbxPreView = new System.Windows.Forms.TextBox();
            this.grpDetailInfo = new System.Windows.Forms.GroupBox();
            this.dgvDetailInfo = new BRILAVEL.GENNECT.One.TimeSeries.Panels.ExtensionGridView(this.components);
            this.colItem = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colValue = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.cbxAuxUnit = new System.Windows.Forms.ComboBox();
            this.lblMinimumMeasurementUnit = new System.Windows.Forms.Label();
            this.gbxMeasValue = new System.Windows.Forms.GroupBox();
            this.lblResolutionUnit = new System.Windows.Forms.Label();
            this.lblResolutionPrefix = new System.Windows.Forms.Label();
            this.nbxDigit = new System.Windows.Forms.NumericUpDown();
            this.lblDigit = new System.Windows.Forms.Label();
            this.nbxResolution = new System.Windows.Forms.NumericUpDown();
            this.btnCheckFormula = new System.Windows.Forms.Button();
            this.grpMeasuredValueDisplayFormat.SuspendLayout();
            this.grpPreView.SuspendLayout();
            this.grpDetailInfo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDetailInfo)).BeginInit();
            this.gbxMeasValue.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nbxDigit)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nbxResolution)).BeginInit();
            this.SuspendLayout();
            // 
            // lblUnit
            // 
            resources.ApplyResources(this.lblUnit, "lblUnit");
            this.lblUnit.Name = "lblUnit";
            // 
            // tbxUnit
            // 
            resources.ApplyResources(this.tbxUnit, "tbxUnit");
            this.tbxUnit.Name = "tbxUnit";
            // 
            // lblAuxUnit
            // 
            resources.ApplyResources(this.lblAuxUnit, "lblAuxUnit");
            this.lblAuxUnit.Name = "lblAuxUnit";
            // 
            // grpMeasuredValueDisplayFormat
            // 
            resources.ApplyResources(this.grpMeasuredValueDisplayFormat, "grpMeasuredValueDisplayFormat");
            this.grpMeasuredValueDisplayFormat.Controls.Add(this.label1);
            this.grpMeasuredValueDisplayFormat.Controls.Add(this.radIndex);
            this.grpMeasuredValueDisplayFormat.Controls.Add(this.radEffectiveDigits);
            this.grpMeasuredValueDisplayFormat.Name = "grpMeasuredValueDisplayFormat";
            this.grpMeasuredValueDisplayFormat.TabStop = false;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // radIndex
            // 
            resources.ApplyResources(this.radIndex, "radIndex");
            this.radIndex.Name = "radIndex";
            this.radIndex.UseVisualStyleBackColor = true;
            // 
            // radEffectiveDigits
            // 
            resources.ApplyResources(this.radEffectiveDigits, "radEffectiveDigits");
            this.radEffectiveDigits.Checked = true;
            this.radEffectiveDigits.Name = "radEffectiveDigits";
            this.radEffectiveDigits.TabStop = true;
            this.radEffectiveDigits.UseVisualStyleBackColor = true;
            // 
            // grpPreView
            // 
            resources.ApplyResources(this.grpPreView, "grpPreView");
            this.grpPreView.Controls.Add(this.tbxPreView);
            this.grpPreView.Name = "grpPreView";
            this.grpPreView.TabStop = false;
            // 
            // tbxPreView
            // 
            resources.ApplyResources(this.tbxPreView, "tbxPreView");
            this.tbxPreView.Name = "tbxPreView";
            this.tbxPreView.ReadOnly = true;
            // 
            // grpDetailInfo
            // 
            resources.ApplyResources(this.grpDetailInfo, "grpDetailInfo");
            this.grpDetailInfo.Controls.Add(this.dgvDetailInfo);
            this.grpDetailInfo.Name = "grpDetailInfo";
            this.grpDetailInfo.TabStop = false;
            // 
            // dgvDetailInfo
            // 
            this.dgvDetailInfo.AllowUserToAddRows = false;
            this.dgvDetailInfo.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.dgvDetailInfo, "dgvDetailInfo");
            this.dgvDetailInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvDetailInfo.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colItem,
            this.colValue});
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Segoe UI", 9F);
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(205, 213, 235);
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvDetailInfo.DefaultCellStyle = dataGridViewCellStyle1;
            this.dgvDetailInfo.Name = "dgvDetailInfo";
            this.dgvDetailInfo.ReadOnly = true;
            this.dgvDetailInfo.RowHeadersVisible = false;
            this.dgvDetailInfo.RowTemplate.Height = 21;
            // 
            // colItem
            // 
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            this.colItem.DefaultCellStyle = dataGridViewCellStyle2;
            resources.ApplyResources(this.colItem, "colItem");
            this.colItem.Name = "colItem";
            this.colItem.ReadOnly = true;
            // 
            // colValue
            // 
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            this.colValue.DefaultCellStyle = dataGridViewCellStyle3;
            resources.ApplyResources(this.colValue, "colValue");
            this.colValue.Name = "colValue";
            this.colValue.ReadOnly = true;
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
            this.btnOK.Click += new System.EventHandler(this.BtnOK_Click);
            // 
            // cbxAuxUnit
            // 
            this.cbxAuxUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbxAuxUnit.FormattingEnabled = true;
            this.cbxAuxUnit.Items.AddRange(new object[] {
            resources.GetString("cbxAuxUnit.Items"),
            resources.GetString("cbxAuxUnit.Items1"),
            resources.GetString("cbxAuxUnit.Items2"),
            resources.GetString("cbxAuxUnit.Items3"),
            resources.GetString("cbxAuxUnit.Items4"),
            resources.GetString("cbxAuxUnit.Items5"),
            resources.GetString("cbxAuxUnit.Items6"),
            resources.GetString("cbxAuxUnit.Items7"),
            resources.GetString("cbxAuxUnit.Items8"),
            resources.GetString("cbxAuxUnit.Items9")});
            resources.ApplyResources(this.cbxAuxUnit, "cbxAuxUnit");
            this.cbxAuxUnit.Name = "cbxAuxUnit";
            // 
            // lblMinimumMeasurementUnit
            // 
            resources.ApplyResources(this.lblMinimumMeasurementUnit, "lblMinimumMeasurementUnit");
            this.lblMinimumMeasurementUnit.Name = "lblMinimumMeasurementUnit";
            // 
            // gbxMeasValue
            // 
            this.gbxMeasValue.Controls.Add(this.lblResolutionUnit);
            this.gbxMeasValue.Controls.Add(this.lblResolutionPrefix);
            this.gbxMeasValue.Controls.Add(this.nbxDigit);
            this.gbxMeasValue.Controls.Add(this.lblUnit);
            this.gbxMeasValue.Controls.Add(this.lblDigit);
            this.gbxMeasValue.Controls.Add(this.tbxUnit);
            this.gbxMeasValue.Controls.Add(this.cbxAuxUnit);
            this.gbxMeasValue.Controls.Add(this.nbxResolution);
            this.gbxMeasValue.Controls.Add(this.grpPreView);
            this.gbxMeasValue.Controls.Add(this.lblAuxUnit);
            this.gbxMeasValue.Controls.Add(this.grpMeasuredValueDisplayFormat);
            this.gbxMeasValue.Controls.Add(this.lblMinimumMeasurementUnit);
            resources.ApplyResources(this.gbxMeasValue, "gbxMeasValue");
            this.gbxMeasValue.Name = "gbxMeasValue";
            this.gbxMeasValue.TabStop = false;
            // 
            // lblResolutionUnit
            // 
            resources.ApplyResources(this.lblResolutionUnit, "lblResolutionUnit");
            this.lblResolutionUnit.Name = "lblResolutionUnit";
            // 
            // lblResolutionPrefix
            // 
            resources.ApplyResources(this.lblResolutionPrefix, "lblResolutionPrefix");
            this.lblResolutionPrefix.Name = "lblResolutionPrefix";
            // 
            // nbxDigit
            // 
            resources.ApplyResources(this.nbxDigit, "nbxDigit");
            this.nbxDigit.Maximum = new decimal(new int[] {
            99,
            0,
            0,
            0});
            this.nbxDigit.Name = "nbxDigit";
            // 
            // lblDigit
            // 
            resources.ApplyResources(this.lblDigit, "lblDigit");
            this.lblDigit.Name = "lblDigit";
            // 
            // nbxResolution
            // 
            resources.ApplyResources(this.nbxResolution, "nbxResolution");
            this.nbxResolution.Maximum = new decimal(new int[] {
            99,
            0,
            0,
            0});
            this.nbxResolution.Minimum = new decimal(new int[] {
            99,
            0,
            0,
            -2147483648});
            this.nbxResolution.Name = "nbxResolution";
            // 
            // btnCheckFormula
            // 
            resources.ApplyResources(this.btnCheckFormula, "btnCheckFormula");
            this.btnCheckFormula.Name = "btnCheckFormula";
            this.btnCheckFormula.UseVisualStyleBackColor = true;
            // 
            // FormChannelSet
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnCheckFormula);
            this.Controls.Add(this.gbxMeasValue);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.grpDetailInfo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormChannelSet";
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.FormChannelSet_Load);
            this.grpMeasuredValueDisplayFormat.ResumeLayout(false);
            this.grpMeasuredValueDisplayFormat.PerformLayout();
            this.grpPreView.ResumeLayout(false);
            this.grpPreView.PerformLayout();
            this.grpDetailInfo.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvDetailInfo)).EndInit();
            this.gbxMeasValue.ResumeLayout(false);
            this.gbxMeasValue.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nbxDigit)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nbxResolution)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Label lblUnit;
        private System.Windows.Forms.TextBox tbxUnit;
        private System.Windows.Forms.Label lblAuxUnit;
        private System.Windows.Forms.GroupBox grpMeasuredValueDisplayFormat;
        private System.Windows.Forms.RadioButton radIndex;
        private System.Windows.Forms.RadioButton radEffectiveDigits;
        private System.Windows.Forms.GroupBox grpPreView;
        private System.Windows.Forms.TextBox tbxPreView;
        private System.Windows.Forms.GroupBox grpDetailInfo;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private BRILAVEL.GENNECT.One.TimeSeries.Panels.ExtensionGridView dgvDetailInfo;
        private System.Windows.Forms.ComboBox cbxAuxUnit;
        private System.Windows.Forms.Label lblMinimumMeasurementUnit;
        private System.Windows.Forms.DataGridViewTextBoxColumn colItem;
        private System.Windows.Forms.DataGridViewTextBoxColumn colValue;
        private System.Windows.Forms.GroupBox gbxMeasValue;
        private System.Windows.Forms.NumericUpDown nbxResolution;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblResolutionUnit;
        private System.Windows.Forms.Label lblResolutionPrefix;
        private System.Windows.Forms.NumericUpDown nbxDigit;
        private System.Windows.Forms.Label lblDigit;
        private System.Windows.Forms.Button btnCheckFormula;
    }
}
