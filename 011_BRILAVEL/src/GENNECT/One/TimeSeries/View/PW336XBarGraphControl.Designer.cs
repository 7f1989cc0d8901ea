namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class PW336XBarGraphControl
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
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PW336XBarGraphControl));
            this.lblValue = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.lblCH = new System.Windows.Forms.Label();
            this.lblMode = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.barGraph = new BarGraphControl();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblValue
            // 
            this.lblValue.AutoSize = true;
            this.lblValue.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblValue.Location = new System.Drawing.Point(19, 67);
            this.lblValue.Name = "lblValue";
            this.lblValue.Size = new System.Drawing.Size(25, 12);
            this.lblValue.TabIndex = 6;
            this.lblValue.Text = "0.00";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label1.Location = new System.Drawing.Point(9, 48);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(41, 12);
            this.label1.TabIndex = 5;
            this.label1.Text = "測定値";
            // 
            // lblCH
            // 
            this.lblCH.AutoSize = true;
            this.lblCH.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblCH.Location = new System.Drawing.Point(9, 12);
            this.lblCH.Name = "lblCH";
            this.lblCH.Size = new System.Drawing.Size(27, 12);
            this.lblCH.TabIndex = 5;
            this.lblCH.Text = "CHx";
            // 
            // lblMode
            // 
            this.lblMode.AutoSize = true;
            this.lblMode.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblMode.Location = new System.Drawing.Point(9, 30);
            this.lblMode.Name = "lblMode";
            this.lblMode.Size = new System.Drawing.Size(34, 12);
            this.lblMode.TabIndex = 5;
            this.lblMode.Text = "レベル";
            // 
            // panel1
            // 
            this.panel1.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel1.AutoScroll = true;
            this.panel1.Controls.Add(this.lblCH);
            this.panel1.Controls.Add(this.lblValue);
            this.panel1.Controls.Add(this.lblMode);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Location = new System.Drawing.Point(409, 2);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(101, 240);
            this.panel1.TabIndex = 7;
            // 
            // barGraph
            // 
            this.barGraph.Dock = System.Windows.Forms.DockStyle.Fill;
            this.barGraph.BarWidth = 0.6F;
            this.barGraph.CountBar = 40;
            this.barGraph.CursorX = 0;
            this.barGraph.IsLockZero = true;
            this.barGraph.Location = new System.Drawing.Point(3, 0);
            this.barGraph.MinimumSize = new System.Drawing.Size(80, 80);
            this.barGraph.Name = "barGraph";
            this.barGraph.Size = new System.Drawing.Size(400, 247);
            this.barGraph.TabIndex = 0;
            this.barGraph.UnitX = "[次数]";
            this.barGraph.UnitY = "";
            this.barGraph.Values = ((System.Collections.Generic.List<float>)(resources.GetObject("barGraph.Values")));
            this.barGraph.ValuesOrg = ((System.Collections.Generic.List<float>)(resources.GetObject("barGraph.ValuesOrg")));
            this.barGraph.VisibleCursorLine = true;
            // 
            // PW336XBarGraphControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.barGraph);
            this.Controls.Add(this.panel1);
            this.Name = "PW336XBarGraphControl";
            this.Size = new System.Drawing.Size(512, 250);
            this.Load += new System.EventHandler(this.PW336XBarGraphControl_Load);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private BarGraphControl barGraph;
        private System.Windows.Forms.Label lblValue;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblCH;
        private System.Windows.Forms.Label lblMode;
        private System.Windows.Forms.Panel panel1;
    }
}
