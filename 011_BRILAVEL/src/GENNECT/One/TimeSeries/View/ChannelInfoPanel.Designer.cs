namespace BRILAVEL.GENNECT.One.TimeSeries.View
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
        /// <param name="disposing">マネージド リソースを破棄する場合は true、破棄しない場合は false です。</param>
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ChannelInfoPanel));
            this.lblSelectCountInfo = new System.Windows.Forms.Label();
            this.btnAllRelease = new System.Windows.Forms.Button();
            this.btnDisplaySwitch = new System.Windows.Forms.Button();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.lblCursorValue = new System.Windows.Forms.Label();
            this.tbxSearch = new System.Windows.Forms.TextBox();
            this.ebpChannelPanel = new BRILAVEL.GENNECT.One.TimeSeries.Panels.ExpandButtonPanels();
            this.SuspendLayout();
            // 
            // lblSelectCountInfo
            // 
            resources.ApplyResources(this.lblSelectCountInfo, "lblSelectCountInfo");
            this.lblSelectCountInfo.BackColor = System.Drawing.Color.CornflowerBlue;
            this.lblSelectCountInfo.ForeColor = System.Drawing.Color.White;
            this.lblSelectCountInfo.Name = "lblSelectCountInfo";
            this.toolTip.SetToolTip(this.lblSelectCountInfo, resources.GetString("lblSelectCountInfo.ToolTip"));
            // 
            // btnAllRelease
            // 
            resources.ApplyResources(this.btnAllRelease, "btnAllRelease");
            this.btnAllRelease.Name = "btnAllRelease";
            this.toolTip.SetToolTip(this.btnAllRelease, resources.GetString("btnAllRelease.ToolTip"));
            this.btnAllRelease.UseVisualStyleBackColor = true;
            this.btnAllRelease.Click += new System.EventHandler(this.BtnAllRelease_Click);
            // 
            // btnDisplaySwitch
            // 
            resources.ApplyResources(this.btnDisplaySwitch, "btnDisplaySwitch");
            this.btnDisplaySwitch.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.CHECK_NARROW_DOWN_DISABLE;
            this.btnDisplaySwitch.Name = "btnDisplaySwitch";
            this.btnDisplaySwitch.Tag = "1";
            this.toolTip.SetToolTip(this.btnDisplaySwitch, resources.GetString("btnDisplaySwitch.ToolTip"));
            this.btnDisplaySwitch.UseVisualStyleBackColor = true;
            this.btnDisplaySwitch.Click += new System.EventHandler(this.BtnDisplaySwitch_Click);
            // 
            // lblCursorValue
            // 
            resources.ApplyResources(this.lblCursorValue, "lblCursorValue");
            this.lblCursorValue.BackColor = System.Drawing.Color.CornflowerBlue;
            this.lblCursorValue.ForeColor = System.Drawing.Color.White;
            this.lblCursorValue.Name = "lblCursorValue";
            this.toolTip.SetToolTip(this.lblCursorValue, resources.GetString("lblCursorValue.ToolTip"));
            // 
            // tbxSearch
            // 
            resources.ApplyResources(this.tbxSearch, "tbxSearch");
            this.tbxSearch.Name = "tbxSearch";
            this.toolTip.SetToolTip(this.tbxSearch, resources.GetString("tbxSearch.ToolTip"));
            this.tbxSearch.TextChanged += new System.EventHandler(this.TbxSearch_TextChanged);
            // 
            // ebpChannelPanel
            // 
            resources.ApplyResources(this.ebpChannelPanel, "ebpChannelPanel");
            this.ebpChannelPanel.Name = "ebpChannelPanel";
            this.toolTip.SetToolTip(this.ebpChannelPanel, resources.GetString("ebpChannelPanel.ToolTip"));
            // 
            // ChannelInfoPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.ebpChannelPanel);
            this.Controls.Add(this.tbxSearch);
            this.Controls.Add(this.lblCursorValue);
            this.Controls.Add(this.btnDisplaySwitch);
            this.Controls.Add(this.btnAllRelease);
            this.Controls.Add(this.lblSelectCountInfo);
            this.Name = "ChannelInfoPanel";
            this.toolTip.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.Load += new System.EventHandler(this.ChannelInfoPanel_Load);
            this.Resize += new System.EventHandler(this.ChannelInfoPanel_Resize);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label lblSelectCountInfo;
        internal BRILAVEL.GENNECT.One.TimeSeries.Panels.ExpandButtonPanels ebpChannelPanel;
        private System.Windows.Forms.ToolTip toolTip;
        private System.Windows.Forms.Button btnAllRelease;
        private System.Windows.Forms.Button btnDisplaySwitch;
        private System.Windows.Forms.Label lblCursorValue;
        private System.Windows.Forms.TextBox tbxSearch;
    }
}
