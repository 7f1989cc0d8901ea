namespace BRILAVEL.GENNECT.One.TimeSeries.Panels.View
{
    partial class UnitValueControl
    {
        /// <summary> 
        /// 必要なデザイナ変数です。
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

        #region コンポーネント デザイナで生成されたコード

        /// <summary> 
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.lblUnit = new System.Windows.Forms.Label();
            this.tbxNum = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // lblUnit
            // 
            this.lblUnit.AutoSize = true;
            this.lblUnit.Location = new System.Drawing.Point(110, 6);
            this.lblUnit.Name = "lblUnit";
            this.lblUnit.Size = new System.Drawing.Size(15, 15);
            this.lblUnit.TabIndex = 1;
            this.lblUnit.Text = "U";
            // 
            // tbxNum
            // 
            this.tbxNum.Location = new System.Drawing.Point(0, 0);
            this.tbxNum.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.tbxNum.Name = "tbxNum";
            this.tbxNum.ShortcutsEnabled = false;
            this.tbxNum.Size = new System.Drawing.Size(102, 23);
            this.tbxNum.TabIndex = 2;
            this.tbxNum.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TbxNum_KeyPress);
            this.tbxNum.Validating += new System.ComponentModel.CancelEventHandler(this.TbxNum_Validating);
            // 
            // UnitValueControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tbxNum);
            this.Controls.Add(this.lblUnit);
            this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.MinimumSize = new System.Drawing.Size(140, 24);
            this.Name = "UnitValueControl";
            this.Size = new System.Drawing.Size(140, 24);
            this.Load += new System.EventHandler(this.UnitValueControl_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
        private System.Windows.Forms.Label lblUnit;
        private System.Windows.Forms.TextBox tbxNum;
    }
}
