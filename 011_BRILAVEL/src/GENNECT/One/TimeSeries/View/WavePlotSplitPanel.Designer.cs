namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class WavePlotSplitPanel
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
            this.SuspendLayout();
            // 
            // WavePlotSplitPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Name = "WavePlotSplitPanel";
            this.Size = new System.Drawing.Size(403, 322);
            this.Load += new System.EventHandler(this.WavePlotSplitPanel_Load);
            this.Resize += new System.EventHandler(this.WavePlotSplitPanel_Resize);
            this.ResumeLayout(false);
        }
    }
}
