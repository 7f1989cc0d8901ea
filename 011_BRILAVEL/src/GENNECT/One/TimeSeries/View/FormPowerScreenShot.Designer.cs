namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormPowerScreenShot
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

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPowerScreenShot));
            this.btnClipboard = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.btnImageOutput = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // btnClipboard
            // 
            resources.ApplyResources(this.btnClipboard, "btnClipboard");
            this.btnClipboard.Name = "btnClipboard";
            this.btnClipboard.UseVisualStyleBackColor = true;
            // 
            // btnClose
            // 
            resources.ApplyResources(this.btnClose, "btnClose");
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Name = "btnClose";
            this.btnClose.UseVisualStyleBackColor = true;
            // 
            // btnImageOutput
            // 
            resources.ApplyResources(this.btnImageOutput, "btnImageOutput");
            this.btnImageOutput.Name = "btnImageOutput";
            this.btnImageOutput.UseVisualStyleBackColor = true;
            // 
            // FormPowerScreenShot
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnClipboard);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.btnImageOutput);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormPowerScreenShot";
            this.Load += new System.EventHandler(this.FormPowerScreenShot_Load);
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Button btnClipboard;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.Button btnImageOutput;
    }
}
