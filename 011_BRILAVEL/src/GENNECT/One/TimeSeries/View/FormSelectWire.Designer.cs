namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormSelectWire
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を、破棄しない場合は false を指定します。</param>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSelectWire));
            this.dgvWireP = new System.Windows.Forms.DataGridView();
            this.colCH = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colWiring = new BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableComboBoxColumn();
            this.colSyncSource = new BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableButtonColumn();
            this.colComment = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.btnOK = new System.Windows.Forms.Button();
            this.tabControl = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.dgvWireS = new System.Windows.Forms.DataGridView();
            this.colCHS = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colWiringS = new BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableComboBoxColumn();
            this.colSyncSourceS = new BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableButtonColumn();
            this.colCommentS = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewDisableComboBoxColumn2 = new BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableComboBoxColumn();
            this.dataGridViewDisableButtonColumn2 = new BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableButtonColumn();
            ((System.ComponentModel.ISupportInitialize)(this.dgvWireP)).BeginInit();
            this.tabControl.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvWireS)).BeginInit();
            this.SuspendLayout();
            // 
            // dgvWireP
            // 
            resources.ApplyResources(this.dgvWireP, "dgvWireP");
            this.dgvWireP.AllowUserToAddRows = false;
            this.dgvWireP.AllowUserToDeleteRows = false;
            this.dgvWireP.AllowUserToResizeRows = false;
            this.dgvWireP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvWireP.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colCH,
            this.colWiring,
            this.colSyncSource,
            this.colComment});
            this.dgvWireP.MultiSelect = false;
            this.dgvWireP.Name = "dgvWireP";
            this.dgvWireP.RowHeadersVisible = false;
            this.dgvWireP.RowTemplate.Height = 21;
            this.dgvWireP.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.DgvWire_CellContentClick);
            // 
            // colCH
            // 
            this.colCH.DataPropertyName = "CH";
            resources.ApplyResources(this.colCH, "colCH");
            this.colCH.Name = "colCH";
            this.colCH.ReadOnly = true;
            this.colCH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // colWiring
            // 
            this.colWiring.DataPropertyName = "Wiring";
            this.colWiring.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox;
            resources.ApplyResources(this.colWiring, "colWiring");
            this.colWiring.Items.AddRange(new object[] {
            "1P2W",
            "1P3W",
            "3P3W2M",
            "3V3A",
            "3P3W3M",
            "3P4W"});
            this.colWiring.Name = "colWiring";
            // 
            // colSyncSource
            // 
            this.colSyncSource.DataPropertyName = "SyncSource";
            resources.ApplyResources(this.colSyncSource, "colSyncSource");
            this.colSyncSource.Name = "colSyncSource";
            // 
            // colComment
            // 
            this.colComment.DataPropertyName = "Comment";
            resources.ApplyResources(this.colComment, "colComment");
            this.colComment.Name = "colComment";
            this.colComment.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.BtnOK_Click);
            // 
            // tabControl
            // 
            resources.ApplyResources(this.tabControl, "tabControl");
            this.tabControl.Controls.Add(this.tabPage1);
            this.tabControl.Controls.Add(this.tabPage2);
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedIndex = 0;
            // 
            // tabPage1
            // 
            resources.ApplyResources(this.tabPage1, "tabPage1");
            this.tabPage1.Controls.Add(this.dgvWireP);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // tabPage2
            // 
            resources.ApplyResources(this.tabPage2, "tabPage2");
            this.tabPage2.Controls.Add(this.dgvWireS);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // dgvWireS
            // 
            resources.ApplyResources(this.dgvWireS, "dgvWireS");
            this.dgvWireS.AllowUserToAddRows = false;
            this.dgvWireS.AllowUserToDeleteRows = false;
            this.dgvWireS.AllowUserToResizeRows = false;
            this.dgvWireS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvWireS.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colCHS,
            this.colWiringS,
            this.colSyncSourceS,
            this.colCommentS});
            this.dgvWireS.MultiSelect = false;
            this.dgvWireS.Name = "dgvWireS";
            this.dgvWireS.RowHeadersVisible = false;
            this.dgvWireS.RowTemplate.Height = 21;
            this.dgvWireS.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.DgvWire_CellContentClick);
            // 
            // colCHS
            // 
            this.colCHS.DataPropertyName = "CH";
            resources.ApplyResources(this.colCHS, "colCHS");
            this.colCHS.Name = "colCHS";
            this.colCHS.ReadOnly = true;
            this.colCHS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // colWiringS
            // 
            this.colWiringS.DataPropertyName = "Wiring";
            this.colWiringS.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox;
            resources.ApplyResources(this.colWiringS, "colWiringS");
            this.colWiringS.Items.AddRange(new object[] {
            "1P2W",
            "1P3W",
            "3P3W2M",
            "3V3A",
            "3P3W3M",
            "3P4W"});
            this.colWiringS.Name = "colWiringS";
            // 
            // colSyncSourceS
            // 
            this.colSyncSourceS.DataPropertyName = "SyncSource";
            resources.ApplyResources(this.colSyncSourceS, "colSyncSourceS");
            this.colSyncSourceS.Name = "colSyncSourceS";
            // 
            // colCommentS
            // 
            this.colCommentS.DataPropertyName = "Comment";
            resources.ApplyResources(this.colCommentS, "colCommentS");
            this.colCommentS.Name = "colCommentS";
            this.colCommentS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewDisableComboBoxColumn2
            // 
            this.dataGridViewDisableComboBoxColumn2.DataPropertyName = "Wiring";
            this.dataGridViewDisableComboBoxColumn2.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox;
            resources.ApplyResources(this.dataGridViewDisableComboBoxColumn2, "dataGridViewDisableComboBoxColumn2");
            this.dataGridViewDisableComboBoxColumn2.Items.AddRange(new object[] {
            "1P2W",
            "1P3W",
            "3P3W2M",
            "3V3A",
            "3P3W3M",
            "3P4W"});
            this.dataGridViewDisableComboBoxColumn2.Name = "dataGridViewDisableComboBoxColumn2";
            // 
            // dataGridViewDisableButtonColumn2
            // 
            this.dataGridViewDisableButtonColumn2.DataPropertyName = "SyncSource";
            resources.ApplyResources(this.dataGridViewDisableButtonColumn2, "dataGridViewDisableButtonColumn2");
            this.dataGridViewDisableButtonColumn2.Name = "dataGridViewDisableButtonColumn2";
            // 
            // FormSelectWire
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tabControl);
            this.Controls.Add(this.btnOK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormSelectWire";
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.FormSelectWir_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvWireP)).EndInit();
            this.tabControl.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvWireS)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.DataGridView dgvWireP;
        private System.Windows.Forms.Button btnOK;
        private BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableComboBoxColumn colWiring;
        private BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableButtonColumn colSyncSource;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCH;
        private System.Windows.Forms.DataGridViewTextBoxColumn colComment;
        private System.Windows.Forms.TabControl tabControl;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.DataGridView dgvWireS;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCHS;
        private BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableComboBoxColumn colWiringS;
        private BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableButtonColumn colSyncSourceS;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCommentS;
        private BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableComboBoxColumn dataGridViewDisableComboBoxColumn2;
        private BRILAVEL.GENNECT.One.TimeSeries.Grid.DataGridViewDisableButtonColumn dataGridViewDisableButtonColumn2;
    }
}
