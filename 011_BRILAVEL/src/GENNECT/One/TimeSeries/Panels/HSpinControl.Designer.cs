namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    partial class HSpinControl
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // HSpinControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "HSpinControl";
            this.Size = new System.Drawing.Size(206, 67);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
