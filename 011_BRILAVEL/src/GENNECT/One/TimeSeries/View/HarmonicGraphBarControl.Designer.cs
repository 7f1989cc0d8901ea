namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class HarmonicGraphBarControl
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(HarmonicGraphBarControl));
            this.pltView = new OxyPlot.WindowsForms.PlotView();
            this.btnReset = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.lblValue = new System.Windows.Forms.Label();
            this.lblComment = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // pltView
            // 
            resources.ApplyResources(this.pltView, "pltView");
            this.pltView.Name = "pltView";
            this.pltView.PanCursor = System.Windows.Forms.Cursors.Hand;
            this.pltView.ZoomHorizontalCursor = System.Windows.Forms.Cursors.SizeWE;
            this.pltView.ZoomRectangleCursor = System.Windows.Forms.Cursors.SizeNWSE;
            this.pltView.ZoomVerticalCursor = System.Windows.Forms.Cursors.SizeNS;
            // 
            // btnReset
            // 
            resources.ApplyResources(this.btnReset, "btnReset");
            this.btnReset.Name = "btnReset";
            this.btnReset.UseVisualStyleBackColor = true;
            this.btnReset.Click += new System.EventHandler(this.BtnReset_Click);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // lblValue
            // 
            resources.ApplyResources(this.lblValue, "lblValue");
            this.lblValue.Name = "lblValue";
            // 
            // lblComment
            // 
            resources.ApplyResources(this.lblComment, "lblComment");
            this.lblComment.Name = "lblComment";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // HarmonicGraphBarControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.label2);
            this.Controls.Add(this.lblComment);
            this.Controls.Add(this.lblValue);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnReset);
            this.Controls.Add(this.pltView);
            this.Name = "HarmonicGraphBarControl";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private OxyPlot.WindowsForms.PlotView pltView;
        private System.Windows.Forms.Button btnReset;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblValue;
        private System.Windows.Forms.Label lblComment;
        private System.Windows.Forms.Label label2;
    }
}
