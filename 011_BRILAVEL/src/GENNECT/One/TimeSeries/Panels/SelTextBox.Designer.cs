namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    partial class SelTextBox
    {
        /// <summary>
        /// 必要なデザイナー変数です。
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

        #region コンポーネント デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // SelTextBox
            // 
            this.Enter += new System.EventHandler(this.SelTextBox_Enter);
            this.Leave += new System.EventHandler(this.SelTextBox_Leave);
            this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.SelTextBox_MouseUp);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
