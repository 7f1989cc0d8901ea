namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    partial class ChannelInfoPanel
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ChannelInfoPanel));
            this.lblSelectCountInfo = new System.Windows.Forms.Label();
            this.btnDisplaySwitch = new System.Windows.Forms.Button();
            this.btnAllRelease = new System.Windows.Forms.Button();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.ebpChannelPanel = new BRILAVEL.GENNECT.One.Gui.Winforms.Panel.ExpandButtonPanels();
            this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            this.tbxSearch = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.tableLayoutPanel1.SuspendLayout();
            this.tableLayoutPanel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblSelectCountInfo
            // 
            this.lblSelectCountInfo.BackColor = System.Drawing.Color.CornflowerBlue;
            resources.ApplyResources(this.lblSelectCountInfo, "lblSelectCountInfo");
            this.lblSelectCountInfo.ForeColor = System.Drawing.Color.White;
            this.lblSelectCountInfo.Name = "lblSelectCountInfo";
            // 
            // btnDisplaySwitch
            // 
            resources.ApplyResources(this.btnDisplaySwitch, "btnDisplaySwitch");
            this.btnDisplaySwitch.Image = global::BRILAVEL.GENNECT.One.Gui.Winforms.Properties.Resources.CHECK_NARROW_DOWN_DISABLE;
            this.btnDisplaySwitch.Name = "btnDisplaySwitch";
            this.btnDisplaySwitch.UseVisualStyleBackColor = true;
            // 
            // btnAllRelease
            // 
            resources.ApplyResources(this.btnAllRelease, "btnAllRelease");
            this.btnAllRelease.Name = "btnAllRelease";
            this.btnAllRelease.UseVisualStyleBackColor = true;
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.ebpChannelPanel, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.tableLayoutPanel2, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.tbxSearch, 0, 1);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // ebpChannelPanel
            // 
            resources.ApplyResources(this.ebpChannelPanel, "ebpChannelPanel");
            this.ebpChannelPanel.Name = "ebpChannelPanel";
            // 
            // tableLayoutPanel2
            // 
            resources.ApplyResources(this.tableLayoutPanel2, "tableLayoutPanel2");
            this.tableLayoutPanel2.Controls.Add(this.btnAllRelease, 2, 0);
            this.tableLayoutPanel2.Controls.Add(this.btnDisplaySwitch, 1, 0);
            this.tableLayoutPanel2.Controls.Add(this.lblSelectCountInfo, 0, 0);
            this.tableLayoutPanel2.Name = "tableLayoutPanel2";
            // 
            // tbxSearch
            // 
            resources.ApplyResources(this.tbxSearch, "tbxSearch");
            this.tbxSearch.Name = "tbxSearch";
            // 
            // ChannelInfoPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "ChannelInfoPanel";
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.tableLayoutPanel2.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Label lblSelectCountInfo;
        private System.Windows.Forms.Button btnDisplaySwitch;
        private System.Windows.Forms.Button btnAllRelease;
        private ExpandButtonPanels ebpChannelPanel;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxSearch;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
    }
}
