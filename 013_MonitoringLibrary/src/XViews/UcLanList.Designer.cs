namespace MonitoringLibrary.XViews
{
    partial class UcLanList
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

        #region コンポーネント デザイナーで生成されたコード

        /// <summary> 
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UcLanList));
            this.dgvLan = new System.Windows.Forms.DataGridView();
            this.cms = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCheckConnection = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDivider1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiStartAllFileTransfer = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiStopAllFileTransfer = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.dgvLan)).BeginInit();
            this.cms.SuspendLayout();
            this.SuspendLayout();
            // 
            // dgvLan
            // 
            this.dgvLan.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.dgvLan, "dgvLan");
            this.dgvLan.Name = "dgvLan";
            this.dgvLan.RowTemplate.Height = 21;
            // 
            // cms
            // 
            resources.ApplyResources(this.cms, "cms");
            this.cms.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiDelete,
            this.tsmiCheckConnection,
            this.tsmiDivider1,
            this.tsmiStartAllFileTransfer,
            this.tsmiStopAllFileTransfer});
            this.cms.Name = "cms";
            // 
            // tsmiDelete
            // 
            resources.ApplyResources(this.tsmiDelete, "tsmiDelete");
            this.tsmiDelete.Name = "tsmiDelete";
            // 
            // tsmiCheckConnection
            // 
            resources.ApplyResources(this.tsmiCheckConnection, "tsmiCheckConnection");
            this.tsmiCheckConnection.Name = "tsmiCheckConnection";
            // 
            // tsmiDivider1
            // 
            this.tsmiDivider1.Name = "tsmiDivider1";
            resources.ApplyResources(this.tsmiDivider1, "tsmiDivider1");
            // 
            // tsmiStartAllFileTransfer
            // 
            this.tsmiStartAllFileTransfer.Name = "tsmiStartAllFileTransfer";
            resources.ApplyResources(this.tsmiStartAllFileTransfer, "tsmiStartAllFileTransfer");
            // 
            // tsmiStopAllFileTransfer
            // 
            this.tsmiStopAllFileTransfer.Name = "tsmiStopAllFileTransfer";
            resources.ApplyResources(this.tsmiStopAllFileTransfer, "tsmiStopAllFileTransfer");
            // 
            // UcLanList
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.dgvLan);
            this.Name = "UcLanList";
            ((System.ComponentModel.ISupportInitialize)(this.dgvLan)).EndInit();
            this.cms.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.DataGridView dgvLan;
        private System.Windows.Forms.ContextMenuStrip cms;
        private System.Windows.Forms.ToolStripMenuItem tsmiDelete;
        private System.Windows.Forms.ToolStripMenuItem tsmiCheckConnection;
        private System.Windows.Forms.ToolStripSeparator tsmiDivider1;
        private System.Windows.Forms.ToolStripMenuItem tsmiStartAllFileTransfer;
        private System.Windows.Forms.ToolStripMenuItem tsmiStopAllFileTransfer;
    }
}
