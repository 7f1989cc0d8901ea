namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class WaveGraphControl
    {
        /// <summary> 
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region コンポーネント デザイナーで生成されたコード

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.conMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmCursorN = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmCursorAB = new System.Windows.Forms.ToolStripMenuItem();
            this.btnZoomUp = new System.Windows.Forms.Button();
            this.btnZoomDown = new System.Windows.Forms.Button();
            this.btnZoomReset = new System.Windows.Forms.Button();
            this.btnZoomResetVertical = new System.Windows.Forms.Button();
            this.btnZoomA_B = new System.Windows.Forms.Button();
            this.lblU1 = new System.Windows.Forms.Label();
            this.lblU2 = new System.Windows.Forms.Label();
            this.lblU3 = new System.Windows.Forms.Label();
            this.lblI1 = new System.Windows.Forms.Label();
            this.lblI2 = new System.Windows.Forms.Label();
            this.lblI3 = new System.Windows.Forms.Label();
            this.lblI12 = new System.Windows.Forms.Label();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.flowLayoutA = new System.Windows.Forms.FlowLayoutPanel();
            this.flowLayoutV = new System.Windows.Forms.FlowLayoutPanel();
            this.conMenu.SuspendLayout();
            this.flowLayoutA.SuspendLayout();
            this.flowLayoutV.SuspendLayout();
            this.SuspendLayout();
            // 
            // conMenu
            // 
            this.conMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmCursorN,
            this.tsmCursorAB});
            this.conMenu.Name = "conMenu";
            this.conMenu.Size = new System.Drawing.Size(131, 48);
            // 
            // tsmCursorN
            // 
            this.tsmCursorN.Name = "tsmCursorN";
            this.tsmCursorN.Size = new System.Drawing.Size(130, 22);
            this.tsmCursorN.Text = "カーソル";
            // 
            // tsmCursorAB
            // 
            this.tsmCursorAB.Name = "tsmCursorAB";
            this.tsmCursorAB.Size = new System.Drawing.Size(130, 22);
            this.tsmCursorAB.Text = "A-Bカーソル";
            // 
            // btnZoomUp
            // 
            this.btnZoomUp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnZoomUp.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.ZoomUP;
            this.btnZoomUp.Location = new System.Drawing.Point(3, 248);
            this.btnZoomUp.Name = "btnZoomUp";
            this.btnZoomUp.Size = new System.Drawing.Size(23, 23);
            this.btnZoomUp.TabIndex = 0;
            this.btnZoomUp.UseVisualStyleBackColor = true;
            // 
            // btnZoomDown
            // 
            this.btnZoomDown.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnZoomDown.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.ZoomDown;
            this.btnZoomDown.Location = new System.Drawing.Point(27, 248);
            this.btnZoomDown.Name = "btnZoomDown";
            this.btnZoomDown.Size = new System.Drawing.Size(23, 23);
            this.btnZoomDown.TabIndex = 1;
            this.btnZoomDown.UseVisualStyleBackColor = true;
            // 
            // btnZoomReset
            // 
            this.btnZoomReset.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnZoomReset.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.ZoomReset;
            this.btnZoomReset.Location = new System.Drawing.Point(27, 272);
            this.btnZoomReset.Name = "btnZoomReset";
            this.btnZoomReset.Size = new System.Drawing.Size(23, 23);
            this.btnZoomReset.TabIndex = 3;
            this.btnZoomReset.UseVisualStyleBackColor = true;
            // 
            // btnZoomResetVertical
            // 
            this.btnZoomResetVertical.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnZoomResetVertical.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.ZoomVerticalReset;
            this.btnZoomResetVertical.Location = new System.Drawing.Point(3, 272);
            this.btnZoomResetVertical.Name = "btnZoomResetVertical";
            this.btnZoomResetVertical.Size = new System.Drawing.Size(23, 23);
            this.btnZoomResetVertical.TabIndex = 2;
            this.btnZoomResetVertical.UseVisualStyleBackColor = true;
            // 
            // btnZoomA_B
            // 
            this.btnZoomA_B.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnZoomA_B.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.ZoomA_B;
            this.btnZoomA_B.Location = new System.Drawing.Point(3, 297);
            this.btnZoomA_B.Name = "btnZoomA_B";
            this.btnZoomA_B.Size = new System.Drawing.Size(23, 23);
            this.btnZoomA_B.TabIndex = 4;
            this.btnZoomA_B.UseVisualStyleBackColor = true;
            // 
            // lblU1
            // 
            this.lblU1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblU1.AutoSize = true;
            this.lblU1.Location = new System.Drawing.Point(2, 3);
            this.lblU1.Margin = new System.Windows.Forms.Padding(0, 1, 3, 1);
            this.lblU1.Name = "lblU1";
            this.lblU1.Size = new System.Drawing.Size(35, 12);
            this.lblU1.TabIndex = 4;
            this.lblU1.Text = "label1";
            this.lblU1.Visible = false;
            // 
            // lblU2
            // 
            this.lblU2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblU2.AutoSize = true;
            this.lblU2.Location = new System.Drawing.Point(2, 17);
            this.lblU2.Margin = new System.Windows.Forms.Padding(0, 1, 3, 1);
            this.lblU2.Name = "lblU2";
            this.lblU2.Size = new System.Drawing.Size(35, 12);
            this.lblU2.TabIndex = 4;
            this.lblU2.Text = "label1";
            this.lblU2.Visible = false;
            // 
            // lblU3
            // 
            this.lblU3.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblU3.AutoSize = true;
            this.lblU3.Location = new System.Drawing.Point(2, 31);
            this.lblU3.Margin = new System.Windows.Forms.Padding(0, 1, 3, 1);
            this.lblU3.Name = "lblU3";
            this.lblU3.Size = new System.Drawing.Size(35, 12);
            this.lblU3.TabIndex = 4;
            this.lblU3.Text = "label1";
            this.lblU3.Visible = false;
            // 
            // lblI1
            // 
            this.lblI1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblI1.AutoSize = true;
            this.lblI1.Location = new System.Drawing.Point(5, 3);
            this.lblI1.Margin = new System.Windows.Forms.Padding(3, 1, 0, 1);
            this.lblI1.Name = "lblI1";
            this.lblI1.Size = new System.Drawing.Size(35, 12);
            this.lblI1.TabIndex = 4;
            this.lblI1.Text = "label1";
            this.lblI1.Visible = false;
            // 
            // lblI2
            // 
            this.lblI2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblI2.AutoSize = true;
            this.lblI2.Location = new System.Drawing.Point(5, 17);
            this.lblI2.Margin = new System.Windows.Forms.Padding(3, 1, 0, 1);
            this.lblI2.Name = "lblI2";
            this.lblI2.Size = new System.Drawing.Size(35, 12);
            this.lblI2.TabIndex = 4;
            this.lblI2.Text = "label1";
            this.lblI2.Visible = false;
            // 
            // lblI3
            // 
            this.lblI3.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblI3.AutoSize = true;
            this.lblI3.Location = new System.Drawing.Point(5, 45);
            this.lblI3.Margin = new System.Windows.Forms.Padding(3, 1, 0, 1);
            this.lblI3.Name = "lblI3";
            this.lblI3.Size = new System.Drawing.Size(35, 12);
            this.lblI3.TabIndex = 4;
            this.lblI3.Text = "label1";
            this.lblI3.Visible = false;
            // 
            // lblI12
            // 
            this.lblI12.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblI12.AutoSize = true;
            this.lblI12.Location = new System.Drawing.Point(5, 31);
            this.lblI12.Margin = new System.Windows.Forms.Padding(3, 1, 0, 1);
            this.lblI12.Name = "lblI12";
            this.lblI12.Size = new System.Drawing.Size(35, 12);
            this.lblI12.TabIndex = 4;
            this.lblI12.Text = "label1";
            this.lblI12.Visible = false;
            // 
            // flowLayoutA
            // 
            this.flowLayoutA.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.flowLayoutA.AutoSize = true;
            this.flowLayoutA.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutA.Controls.Add(this.lblI1);
            this.flowLayoutA.Controls.Add(this.lblI2);
            this.flowLayoutA.Controls.Add(this.lblI12);
            this.flowLayoutA.Controls.Add(this.lblI3);
            this.flowLayoutA.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flowLayoutA.Location = new System.Drawing.Point(506, 10);
            this.flowLayoutA.Margin = new System.Windows.Forms.Padding(0);
            this.flowLayoutA.Name = "flowLayoutA";
            this.flowLayoutA.Padding = new System.Windows.Forms.Padding(2);
            this.flowLayoutA.Size = new System.Drawing.Size(42, 60);
            this.flowLayoutA.TabIndex = 5;
            this.flowLayoutA.WrapContents = false;
            // 
            // flowLayoutV
            // 
            this.flowLayoutV.AutoSize = true;
            this.flowLayoutV.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutV.Controls.Add(this.lblU1);
            this.flowLayoutV.Controls.Add(this.lblU2);
            this.flowLayoutV.Controls.Add(this.lblU3);
            this.flowLayoutV.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flowLayoutV.Location = new System.Drawing.Point(-1, 10);
            this.flowLayoutV.Margin = new System.Windows.Forms.Padding(0);
            this.flowLayoutV.Name = "flowLayoutV";
            this.flowLayoutV.Padding = new System.Windows.Forms.Padding(2);
            this.flowLayoutV.Size = new System.Drawing.Size(42, 46);
            this.flowLayoutV.TabIndex = 5;
            this.flowLayoutV.WrapContents = false;
            // 
            // WaveGraphControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ContextMenuStrip = this.conMenu;
            this.Controls.Add(this.flowLayoutV);
            this.Controls.Add(this.flowLayoutA);
            this.Controls.Add(this.btnZoomA_B);
            this.Controls.Add(this.btnZoomReset);
            this.Controls.Add(this.btnZoomResetVertical);
            this.Controls.Add(this.btnZoomDown);
            this.Controls.Add(this.btnZoomUp);
            this.Name = "WaveGraphControl";
            this.Size = new System.Drawing.Size(547, 323);
            this.Load += new System.EventHandler(this.WaveGraphControl_Load);
            this.conMenu.ResumeLayout(false);
            this.flowLayoutA.ResumeLayout(false);
            this.flowLayoutA.PerformLayout();
            this.flowLayoutV.ResumeLayout(false);
            this.flowLayoutV.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
        private System.Windows.Forms.Button btnZoomUp;
        private System.Windows.Forms.Button btnZoomDown;
        private System.Windows.Forms.Button btnZoomReset;
        private System.Windows.Forms.Button btnZoomResetVertical;
        private System.Windows.Forms.Button btnZoomA_B;
        private System.Windows.Forms.ContextMenuStrip conMenu;
        private System.Windows.Forms.ToolStripMenuItem tsmCursorN;
        private System.Windows.Forms.ToolStripMenuItem tsmCursorAB;
        private System.Windows.Forms.Label lblU1;
        private System.Windows.Forms.Label lblU2;
        private System.Windows.Forms.Label lblU3;
        private System.Windows.Forms.Label lblI1;
        private System.Windows.Forms.Label lblI2;
        private System.Windows.Forms.Label lblI3;
        private System.Windows.Forms.Label lblI12;
        private System.Windows.Forms.ToolTip toolTip;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutA;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutV;
    }
}
