using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    public partial class CalcFormulaViewOnlyPanel : System.Windows.Forms.UserControl
    {
        /// <summary> 
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CalcFormulaViewOnlyPanel));
            this.tlpFrame = new System.Windows.Forms.TableLayoutPanel();
            this.pnlTop = new System.Windows.Forms.Panel();
            this.dgvCalcChannels = new System.Windows.Forms.DataGridView();
            this.pnlMain = new System.Windows.Forms.Panel();
            this.gbxUsedChannels = new System.Windows.Forms.GroupBox();
            this.dgvUsedChannels = new System.Windows.Forms.DataGridView();
            this.tlpFrame.SuspendLayout();
            this.pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCalcChannels)).BeginInit();
            this.pnlMain.SuspendLayout();
            this.gbxUsedChannels.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvUsedChannels)).BeginInit();
            this.SuspendLayout();
            // 
            // tlpFrame
            // 
            resources.ApplyResources(this.tlpFrame, "tlpFrame");
            // Mono takes no cell styles from the .resx (LayoutSettings), so the rows are set here: the
            // calc channels on top (UpdateTopFrameHeight sets its height), the used channels below.
            this.tlpFrame.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpFrame.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 150F));
            this.tlpFrame.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpFrame.Controls.Add(this.pnlTop, 0, 0);
            this.tlpFrame.Controls.Add(this.pnlMain, 0, 1);
            this.tlpFrame.Name = "tlpFrame";
            // 
            // pnlTop
            // 
            resources.ApplyResources(this.pnlTop, "pnlTop");
            this.pnlTop.Controls.Add(this.dgvCalcChannels);
            this.pnlTop.Name = "pnlTop";
            // 
            // dgvCalcChannels
            // 
            resources.ApplyResources(this.dgvCalcChannels, "dgvCalcChannels");
            this.dgvCalcChannels.BackgroundColor = System.Drawing.SystemColors.Control;
            this.dgvCalcChannels.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvCalcChannels.Name = "dgvCalcChannels";
            this.dgvCalcChannels.RowTemplate.Height = 21;
            // 
            // pnlMain
            // 
            resources.ApplyResources(this.pnlMain, "pnlMain");
            this.pnlMain.Controls.Add(this.gbxUsedChannels);
            this.pnlMain.Name = "pnlMain";
            // 
            // gbxUsedChannels
            // 
            resources.ApplyResources(this.gbxUsedChannels, "gbxUsedChannels");
            this.gbxUsedChannels.Controls.Add(this.dgvUsedChannels);
            this.gbxUsedChannels.Name = "gbxUsedChannels";
            this.gbxUsedChannels.TabStop = false;
            // 
            // dgvUsedChannels
            // 
            resources.ApplyResources(this.dgvUsedChannels, "dgvUsedChannels");
            this.dgvUsedChannels.BackgroundColor = System.Drawing.SystemColors.Control;
            this.dgvUsedChannels.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvUsedChannels.Name = "dgvUsedChannels";
            this.dgvUsedChannels.RowTemplate.Height = 21;
            // 
            // CalcFormulaViewOnlyPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlpFrame);
            this.Name = "CalcFormulaViewOnlyPanel";
            this.tlpFrame.ResumeLayout(false);
            this.pnlTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvCalcChannels)).EndInit();
            this.pnlMain.ResumeLayout(false);
            this.gbxUsedChannels.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvUsedChannels)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpFrame;
        private System.Windows.Forms.Panel pnlTop;
        private System.Windows.Forms.Panel pnlMain;
        private System.Windows.Forms.GroupBox gbxUsedChannels;
        private System.Windows.Forms.DataGridView dgvUsedChannels;
        private System.Windows.Forms.DataGridView dgvCalcChannels;

    }
}
