namespace MonitoringLibrary.XViews
{
    using BRILAVEL.GENNECT.One.Common.Model;

    partial class UcLanTopPanel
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
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UcLanTopPanel));
            this.pnlTop = new System.Windows.Forms.Panel();
            this.btnChSelection = new System.Windows.Forms.Button();
            this.pbxInformation = new System.Windows.Forms.PictureBox();
            this.btnFtpTransferSetting = new System.Windows.Forms.Button();
            this.imgList = new System.Windows.Forms.ImageList(this.components);
            this.btnUpdate = new System.Windows.Forms.Button();
            this.pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbxInformation)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.Add(this.btnChSelection);
            this.pnlTop.Controls.Add(this.pbxInformation);
            this.pnlTop.Controls.Add(this.btnFtpTransferSetting);
            this.pnlTop.Controls.Add(this.btnUpdate);
            resources.ApplyResources(this.pnlTop, "pnlTop");
            this.pnlTop.Name = "pnlTop";
            // 
            // btnChSelection
            // 
            resources.ApplyResources(this.btnChSelection, "btnChSelection");
            this.btnChSelection.Name = "btnChSelection";
            this.btnChSelection.UseVisualStyleBackColor = true;
            // 
            // pbxInformation
            // 
            resources.ApplyResources(this.pbxInformation, "pbxInformation");
            this.pbxInformation.Name = "pbxInformation";
            this.pbxInformation.TabStop = false;
            // 
            // btnFtpTransferSetting
            // 
            resources.ApplyResources(this.btnFtpTransferSetting, "btnFtpTransferSetting");
            this.btnFtpTransferSetting.ImageList = this.imgList;
            this.btnFtpTransferSetting.Name = "btnFtpTransferSetting";
            this.btnFtpTransferSetting.UseVisualStyleBackColor = true;
            // 
            // imgList
            // 
            this.imgList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgList.ImageStream")));
            this.imgList.TransparentColor = System.Drawing.Color.Transparent;
            this.imgList.Images.SetKeyName(0, "setting.png");
            //
            // btnUpdate
            // 
            resources.ApplyResources(this.btnUpdate, "btnUpdate");
            this.btnUpdate.Name = "btnUpdate";
            this.btnUpdate.UseVisualStyleBackColor = true;
            // 
            // UcLanTopPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlTop);
            this.Name = "UcLanTopPanel";
            this.pnlTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pbxInformation)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel pnlTop;
        private System.Windows.Forms.Button btnUpdate;
        private System.Windows.Forms.Button btnFtpTransferSetting;
        private System.Windows.Forms.ImageList imgList;
        private System.Windows.Forms.PictureBox pbxInformation;
        private System.Windows.Forms.Button btnChSelection;
    }
}
