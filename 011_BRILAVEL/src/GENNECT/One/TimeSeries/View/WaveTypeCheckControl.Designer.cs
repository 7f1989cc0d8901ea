namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class WaveTypeCheckControl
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
            this.chkDraw = new System.Windows.Forms.CheckBox();
            this.picDraw = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.picDraw)).BeginInit();
            this.SuspendLayout();
            // 
            // chkDraw
            // 
            this.chkDraw.AutoSize = true;
            this.chkDraw.Location = new System.Drawing.Point(6, 12);
            this.chkDraw.Name = "chkDraw";
            this.chkDraw.Size = new System.Drawing.Size(38, 16);
            this.chkDraw.TabIndex = 0;
            this.chkDraw.Text = "Ux";
            this.chkDraw.UseVisualStyleBackColor = true;
            // 
            // picDraw
            // 
            this.picDraw.BackColor = System.Drawing.SystemColors.Control;
            this.picDraw.Location = new System.Drawing.Point(51, 2);
            this.picDraw.Name = "picDraw";
            this.picDraw.Size = new System.Drawing.Size(50, 36);
            this.picDraw.TabIndex = 1;
            this.picDraw.TabStop = false;
            this.picDraw.Paint += new System.Windows.Forms.PaintEventHandler(this.PicDraw_Paint);
            // 
            // WaveTypeCheckControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.picDraw);
            this.Controls.Add(this.chkDraw);
            this.Name = "WaveTypeCheckControl";
            this.Size = new System.Drawing.Size(105, 40);
            this.Load += new System.EventHandler(this.WaveTypeCheckControl_Load);
            ((System.ComponentModel.ISupportInitialize)(this.picDraw)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.CheckBox chkDraw;
        private System.Windows.Forms.PictureBox picDraw;
    }
}
