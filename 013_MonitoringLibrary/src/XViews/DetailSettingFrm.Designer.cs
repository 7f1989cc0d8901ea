using System;

namespace MonitoringLibrary.XViews
{
    partial class DetailSettingFrm
    {
        /// <summary>
        /// 必要なデザイナ変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(DetailSettingFrm));
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.textModelComment = new System.Windows.Forms.TextBox();
            this.TabSet = new System.Windows.Forms.TabControl();
            this.TabCH = new System.Windows.Forms.TabPage();
            this.dgvChNameSettings = new System.Windows.Forms.DataGridView();
            this.TabPcAlarm = new System.Windows.Forms.TabPage();
            this.LabelPcAlarm2 = new System.Windows.Forms.Label();
            this.LabelPcAlarm1 = new System.Windows.Forms.Label();
            this.dgvAlarmSettings = new System.Windows.Forms.DataGridView();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.button2 = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.TabSet.SuspendLayout();
            this.TabCH.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvChNameSettings)).BeginInit();
            this.TabPcAlarm.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvAlarmSettings)).BeginInit();
            this.SuspendLayout();
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.textModelComment);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // textModelComment
            // 
            resources.ApplyResources(this.textModelComment, "textModelComment");
            this.textModelComment.Name = "textModelComment";
            this.textModelComment.KeyDown += new System.Windows.Forms.KeyEventHandler(this.textModelComment_KeyDown);
            this.textModelComment.Validating += new System.ComponentModel.CancelEventHandler(this.textModelComment_Validating);
            // 
            // TabSet
            // 
            this.TabSet.Controls.Add(this.TabCH);
            this.TabSet.Controls.Add(this.TabPcAlarm);
            resources.ApplyResources(this.TabSet, "TabSet");
            this.TabSet.Name = "TabSet";
            this.TabSet.SelectedIndex = 0;
            this.TabSet.SelectedIndexChanged += new System.EventHandler(this.tabSet_SelectedIndexChanged);
            this.TabSet.Deselecting += new System.Windows.Forms.TabControlCancelEventHandler(TabSet_Deselecting);  
            this.TabSet.Leave += new EventHandler(TabSet_Leave);
            // 
            // TabCH
            // 
            this.TabCH.Controls.Add(this.dgvChNameSettings);
            resources.ApplyResources(this.TabCH, "TabCH");
            this.TabCH.Name = "TabCH";
            this.TabCH.UseVisualStyleBackColor = true;
            // 
            // dgvChNameSettings
            // 
            this.dgvChNameSettings.AllowUserToAddRows = false;
            this.dgvChNameSettings.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.dgvChNameSettings, "dgvChNameSettings");
            this.dgvChNameSettings.BackgroundColor = System.Drawing.SystemColors.Control;
            this.dgvChNameSettings.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal;
            this.dgvChNameSettings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvChNameSettings.Name = "dgvChNameSettings";
            this.dgvChNameSettings.RowHeadersVisible = false;
            this.dgvChNameSettings.RowTemplate.Height = 21;
            this.dgvChNameSettings.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvChNameSettings_CellClick);
            this.dgvChNameSettings.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvChNameSettings_CellDoubleClick);
            this.dgvChNameSettings.RowValidating += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.dgvChNameSettings_RowValidating);
            // 
            // TabPcAlarm
            // 
            this.TabPcAlarm.Controls.Add(this.LabelPcAlarm2);
            this.TabPcAlarm.Controls.Add(this.LabelPcAlarm1);
            this.TabPcAlarm.Controls.Add(this.dgvAlarmSettings);
            resources.ApplyResources(this.TabPcAlarm, "TabPcAlarm");
            this.TabPcAlarm.Name = "TabPcAlarm";
            this.TabPcAlarm.UseVisualStyleBackColor = true;
            // 
            // LabelPcAlarm2
            // 
            this.LabelPcAlarm2.ForeColor = System.Drawing.Color.Blue;
            resources.ApplyResources(this.LabelPcAlarm2, "LabelPcAlarm2");
            this.LabelPcAlarm2.Name = "LabelPcAlarm2";
            // 
            // LabelPcAlarm1
            // 
            this.LabelPcAlarm1.ForeColor = System.Drawing.Color.Blue;
            resources.ApplyResources(this.LabelPcAlarm1, "LabelPcAlarm1");
            this.LabelPcAlarm1.Name = "LabelPcAlarm1";
            // 
            // dgvAlarmSettings
            // 
            this.dgvAlarmSettings.AllowUserToAddRows = false;
            this.dgvAlarmSettings.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.dgvAlarmSettings, "dgvAlarmSettings");
            this.dgvAlarmSettings.BackgroundColor = System.Drawing.SystemColors.Control;
            this.dgvAlarmSettings.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal;
            this.dgvAlarmSettings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvAlarmSettings.Name = "dgvAlarmSettings";
            this.dgvAlarmSettings.RowHeadersVisible = false;
            this.dgvAlarmSettings.RowTemplate.Height = 21;
            this.dgvAlarmSettings.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvAlarmSettings_CellClick);
            this.dgvAlarmSettings.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvAlarmSettings_CellDoubleClick);
            this.dgvAlarmSettings.CurrentCellDirtyStateChanged += new EventHandler(dgvAlarmSettings_CurrentCellDirtyStateChanged);
            this.dgvAlarmSettings.RowValidating += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.dgvAlarmSettings_RowValidating);
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // button2
            // 
            resources.ApplyResources(this.button2, "button2");
            this.button2.Name = "button2";
            this.button2.UseVisualStyleBackColor = true;
            // 
            // button1
            // 
            resources.ApplyResources(this.button1, "button1");
            this.button1.Name = "button1";
            this.button1.UseVisualStyleBackColor = true;
            // 
            // DetailSettingFrm
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ControlBox = false;
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.TabSet);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "DetailSettingFrm";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.DetailSettingFrm_FormClosing);
            this.Load += new System.EventHandler(this.DetailSettingFrm_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.TabSet.ResumeLayout(false);
            this.TabCH.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvChNameSettings)).EndInit();
            this.TabPcAlarm.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvAlarmSettings)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.TextBox textModelComment;
        private System.Windows.Forms.TabControl TabSet;
        private System.Windows.Forms.TabPage TabPcAlarm;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.TabPage TabCH;
        private System.Windows.Forms.Button button2;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.DataGridView dgvChNameSettings;
        protected System.Windows.Forms.Label LabelPcAlarm2;
        protected System.Windows.Forms.Label LabelPcAlarm1;
        private System.Windows.Forms.DataGridView dgvAlarmSettings;
    }
}
