namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class ChannelAxisInfoPanel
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ChannelAxisInfoPanel));
            this.lblTitle = new System.Windows.Forms.Label();
            this.epbPanels = new BRILAVEL.GENNECT.One.TimeSeries.Panels.ChannelAxisPanels();
            this.SuspendLayout();
            // 
            // lblTitle
            // 
            resources.ApplyResources(this.lblTitle, "lblTitle");
            this.lblTitle.BackColor = System.Drawing.Color.CornflowerBlue;
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Name = "lblTitle";
            // 
            // epbPanels
            // 
            resources.ApplyResources(this.epbPanels, "epbPanels");
            this.epbPanels.Name = "epbPanels";
            // 
            // ChannelAxisInfoPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.epbPanels);
            this.Controls.Add(this.lblTitle);
            this.Name = "ChannelAxisInfoPanel";
            this.Resize += new System.EventHandler(this.ChannelAxisInfoPanel_Resize);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Label lblTitle;
        private BRILAVEL.GENNECT.One.TimeSeries.Panels.ChannelAxisPanels epbPanels;
    }
}
