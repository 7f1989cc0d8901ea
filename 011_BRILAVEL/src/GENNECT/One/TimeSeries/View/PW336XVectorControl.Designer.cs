namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class PW336XVectorControl
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.cmbScale = new System.Windows.Forms.ComboBox();
            this.lblZoom = new System.Windows.Forms.Label();
            this.lblOrder = new System.Windows.Forms.Label();
            this.numDegree = new System.Windows.Forms.NumericUpDown();
            this.btnChannel = new System.Windows.Forms.Button();
            this.lblInfo = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.numDegree)).BeginInit();
            this.SuspendLayout();
            // 
            // cmbScale
            // 
            this.cmbScale.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbScale.FormattingEnabled = true;
            this.cmbScale.Items.AddRange(new object[] {
            "x1",
            "x10",
            "x100"});
            this.cmbScale.Location = new System.Drawing.Point(291, 208);
            this.cmbScale.Margin = new System.Windows.Forms.Padding(3, 3, 3, 7);
            this.cmbScale.Name = "cmbScale";
            this.cmbScale.Size = new System.Drawing.Size(70, 20);
            this.cmbScale.TabIndex = 5;
            // 
            // lblZoom
            // 
            this.lblZoom.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.lblZoom.AutoSize = true;
            this.lblZoom.BackColor = System.Drawing.Color.Transparent;
            this.lblZoom.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblZoom.Location = new System.Drawing.Point(254, 211);
            this.lblZoom.Name = "lblZoom";
            this.lblZoom.Size = new System.Drawing.Size(31, 12);
            this.lblZoom.TabIndex = 4;
            this.lblZoom.Text = "zoom";
            // 
            // lblOrder
            // 
            this.lblOrder.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lblOrder.AutoSize = true;
            this.lblOrder.BackColor = System.Drawing.Color.Transparent;
            this.lblOrder.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblOrder.Location = new System.Drawing.Point(3, 212);
            this.lblOrder.Name = "lblOrder";
            this.lblOrder.Size = new System.Drawing.Size(29, 12);
            this.lblOrder.TabIndex = 2;
            this.lblOrder.Text = "次数";
            // 
            // numDegree
            // 
            this.numDegree.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.numDegree.Location = new System.Drawing.Point(38, 208);
            this.numDegree.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numDegree.Name = "numDegree";
            this.numDegree.Size = new System.Drawing.Size(46, 19);
            this.numDegree.TabIndex = 3;
            this.numDegree.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // btnChannel
            // 
            this.btnChannel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnChannel.Location = new System.Drawing.Point(3, 3);
            this.btnChannel.Name = "btnChannel";
            this.btnChannel.Size = new System.Drawing.Size(75, 23);
            this.btnChannel.TabIndex = 0;
            this.btnChannel.Text = "P1";
            this.btnChannel.UseVisualStyleBackColor = true;
            // 
            // lblInfo
            // 
            this.lblInfo.AutoSize = true;
            this.lblInfo.BackColor = System.Drawing.Color.Transparent;
            this.lblInfo.Location = new System.Drawing.Point(89, 9);
            this.lblInfo.Name = "lblInfo";
            this.lblInfo.Size = new System.Drawing.Size(133, 12);
            this.lblInfo.TabIndex = 1;
            this.lblInfo.Text = "1次 xxx.xx[°] 5.243[KW]";
            // 
            // PW336XVectorControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lblZoom);
            this.Controls.Add(this.lblOrder);
            this.Controls.Add(this.cmbScale);
            this.Controls.Add(this.numDegree);
            this.Controls.Add(this.lblInfo);
            this.Controls.Add(this.btnChannel);
            this.Name = "PW336XVectorControl";
            this.Size = new System.Drawing.Size(364, 232);
            this.Load += new System.EventHandler(this.PW336XVectorControl_Load);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.PW336XVectorControl_Paint);
            ((System.ComponentModel.ISupportInitialize)(this.numDegree)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public System.Windows.Forms.ComboBox cmbScale;
        private System.Windows.Forms.Label lblZoom;
        private System.Windows.Forms.Label lblOrder;
        public System.Windows.Forms.NumericUpDown numDegree;
        public System.Windows.Forms.Button btnChannel;
        private System.Windows.Forms.Label lblInfo;
    }
}
