namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class HarmonicVectorControl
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(HarmonicVectorControl));
            this.cmbScale = new System.Windows.Forms.ComboBox();
            this.lblZoom = new System.Windows.Forms.Label();
            this.lblOrder = new System.Windows.Forms.Label();
            this.numDegree = new System.Windows.Forms.NumericUpDown();
            this.btnLine = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.numDegree)).BeginInit();
            this.SuspendLayout();
            // 
            // cmbScale
            // 
            resources.ApplyResources(this.cmbScale, "cmbScale");
            this.cmbScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbScale.FormattingEnabled = true;
            this.cmbScale.Items.AddRange(new object[] {
            resources.GetString("cmbScale.Items"),
            resources.GetString("cmbScale.Items1"),
            resources.GetString("cmbScale.Items2")});
            this.cmbScale.Name = "cmbScale";
            // 
            // lblZoom
            // 
            resources.ApplyResources(this.lblZoom, "lblZoom");
            this.lblZoom.Name = "lblZoom";
            // 
            // lblOrder
            // 
            resources.ApplyResources(this.lblOrder, "lblOrder");
            this.lblOrder.Name = "lblOrder";
            // 
            // numDegree
            // 
            resources.ApplyResources(this.numDegree, "numDegree");
            this.numDegree.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numDegree.Name = "numDegree";
            this.numDegree.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // btnLine
            // 
            resources.ApplyResources(this.btnLine, "btnLine");
            this.btnLine.Name = "btnLine";
            this.btnLine.UseVisualStyleBackColor = true;
            // 
            // HarmonicVectorControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.cmbScale);
            this.Controls.Add(this.lblZoom);
            this.Controls.Add(this.lblOrder);
            this.Controls.Add(this.numDegree);
            this.Controls.Add(this.btnLine);
            this.Name = "HarmonicVectorControl";
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.HarmonicVectorControl_Paint);
            ((System.ComponentModel.ISupportInitialize)(this.numDegree)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public System.Windows.Forms.ComboBox cmbScale;
        private System.Windows.Forms.Label lblZoom;
        private System.Windows.Forms.Label lblOrder;
        public System.Windows.Forms.NumericUpDown numDegree;
        public System.Windows.Forms.Button btnLine;
    }
}
