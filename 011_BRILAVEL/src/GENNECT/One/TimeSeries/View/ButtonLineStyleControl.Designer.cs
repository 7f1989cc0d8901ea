using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class ButtonLineStyleControl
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
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ButtonLineStyleControl
            // 
            this.Size = new System.Drawing.Size(158, 64);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.ButtonLineStyleControl_Paint);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
