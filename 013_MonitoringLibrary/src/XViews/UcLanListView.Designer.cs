namespace MonitoringLibrary.XViews
{
    partial class UcLanListView
    {
        /// <summary>必要なデザイナー変数です。</summary>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UcLanListView));
            this.dgvOldList = new System.Windows.Forms.DataGridView();
            this.tlp2 = new System.Windows.Forms.TableLayoutPanel();
            this.pnlPrevMeasuringInstrument = new System.Windows.Forms.Panel();
            this.tlpL = new System.Windows.Forms.TableLayoutPanel();
            this.lblPrev = new System.Windows.Forms.Label();
            this.pnlL = new System.Windows.Forms.Panel();
            this.pnlNowMeasuringInstrument = new System.Windows.Forms.Panel();
            this.tlpR = new System.Windows.Forms.TableLayoutPanel();
            this.lblNewInstruments = new System.Windows.Forms.Label();
            this.pnlR = new System.Windows.Forms.Panel();
            this.dgvNewList = new System.Windows.Forms.DataGridView();
            ((System.ComponentModel.ISupportInitialize)(this.dgvOldList)).BeginInit();
            this.tlp2.SuspendLayout();
            this.pnlPrevMeasuringInstrument.SuspendLayout();
            this.tlpL.SuspendLayout();
            this.pnlL.SuspendLayout();
            this.pnlNowMeasuringInstrument.SuspendLayout();
            this.tlpR.SuspendLayout();
            this.pnlR.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvNewList)).BeginInit();
            this.SuspendLayout();
            // 
            // dgvOldList
            // 
            resources.ApplyResources(this.dgvOldList, "dgvOldList");
            this.dgvOldList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvOldList.Name = "dgvOldList";
            this.dgvOldList.RowTemplate.Height = 21;
            // 
            // tlp2
            // 
            resources.ApplyResources(this.tlp2, "tlp2");
            this.tlp2.Controls.Add(this.pnlPrevMeasuringInstrument, 0, 0);
            this.tlp2.Controls.Add(this.pnlNowMeasuringInstrument, 2, 0);
            this.tlp2.Name = "tlp2";
            // 
            // pnlPrevMeasuringInstrument
            // 
            resources.ApplyResources(this.pnlPrevMeasuringInstrument, "pnlPrevMeasuringInstrument");
            this.pnlPrevMeasuringInstrument.Controls.Add(this.tlpL);
            this.pnlPrevMeasuringInstrument.Name = "pnlPrevMeasuringInstrument";
            // 
            // tlpL
            // 
            resources.ApplyResources(this.tlpL, "tlpL");
            this.tlpL.Controls.Add(this.lblPrev, 0, 0);
            this.tlpL.Controls.Add(this.pnlL, 0, 1);
            this.tlpL.Name = "tlpL";
            // 
            // lblPrev
            // 
            resources.ApplyResources(this.lblPrev, "lblPrev");
            this.lblPrev.Name = "lblPrev";
            // 
            // pnlL
            // 
            resources.ApplyResources(this.pnlL, "pnlL");
            this.pnlL.Controls.Add(this.dgvOldList);
            this.pnlL.Name = "pnlL";
            // 
            // pnlNowMeasuringInstrument
            // 
            resources.ApplyResources(this.pnlNowMeasuringInstrument, "pnlNowMeasuringInstrument");
            this.pnlNowMeasuringInstrument.Controls.Add(this.tlpR);
            this.pnlNowMeasuringInstrument.Name = "pnlNowMeasuringInstrument";
            // 
            // tlpR
            // 
            resources.ApplyResources(this.tlpR, "tlpR");
            this.tlpR.Controls.Add(this.lblNewInstruments, 0, 0);
            this.tlpR.Controls.Add(this.pnlR, 0, 1);
            this.tlpR.Name = "tlpR";
            // 
            // lblNewInstruments
            // 
            resources.ApplyResources(this.lblNewInstruments, "lblNewInstruments");
            this.lblNewInstruments.Name = "lblNewInstruments";
            // 
            // pnlR
            // 
            resources.ApplyResources(this.pnlR, "pnlR");
            this.pnlR.Controls.Add(this.dgvNewList);
            this.pnlR.Name = "pnlR";
            // 
            // dgvNewList
            // 
            resources.ApplyResources(this.dgvNewList, "dgvNewList");
            this.dgvNewList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvNewList.GridColor = System.Drawing.SystemColors.ControlDarkDark;
            this.dgvNewList.Name = "dgvNewList";
            this.dgvNewList.RowTemplate.Height = 21;
            // 
            // UcLanListView
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlp2);
            this.Name = "UcLanListView";
            ((System.ComponentModel.ISupportInitialize)(this.dgvOldList)).EndInit();
            this.tlp2.ResumeLayout(false);
            this.pnlPrevMeasuringInstrument.ResumeLayout(false);
            this.tlpL.ResumeLayout(false);
            this.tlpL.PerformLayout();
            this.pnlL.ResumeLayout(false);
            this.pnlNowMeasuringInstrument.ResumeLayout(false);
            this.tlpR.ResumeLayout(false);
            this.tlpR.PerformLayout();
            this.pnlR.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvNewList)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.DataGridView dgvOldList;
        private System.Windows.Forms.TableLayoutPanel tlp2;
        private System.Windows.Forms.Panel pnlPrevMeasuringInstrument;
        private System.Windows.Forms.TableLayoutPanel tlpL;
        private System.Windows.Forms.Label lblPrev;
        private System.Windows.Forms.Panel pnlL;
        private System.Windows.Forms.Panel pnlNowMeasuringInstrument;
        private System.Windows.Forms.TableLayoutPanel tlpR;
        private System.Windows.Forms.Label lblNewInstruments;
        private System.Windows.Forms.Panel pnlR;
        private System.Windows.Forms.DataGridView dgvNewList;
    }
}
