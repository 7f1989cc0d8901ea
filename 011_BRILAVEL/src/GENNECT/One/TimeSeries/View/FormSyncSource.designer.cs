namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 同期元
    /// </summary>
    partial class FormSyncSource
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSyncSource));
            this.tabCtrl = new System.Windows.Forms.TabControl();
            this.tabUnits = new System.Windows.Forms.TabPage();
            this.flpUnits = new System.Windows.Forms.FlowLayoutPanel();
            this.tabOption = new System.Windows.Forms.TabPage();
            this.flpOption = new System.Windows.Forms.FlowLayoutPanel();
            this.tabCtrl.SuspendLayout();
            this.tabUnits.SuspendLayout();
            this.tabOption.SuspendLayout();
            this.SuspendLayout();
            // 
            // tabCtrl
            // 
            resources.ApplyResources(this.tabCtrl, "tabCtrl");
            this.tabCtrl.Controls.Add(this.tabUnits);
            this.tabCtrl.Controls.Add(this.tabOption);
            this.tabCtrl.Name = "tabCtrl";
            this.tabCtrl.SelectedIndex = 0;
            // 
            // tabUnits
            // 
            resources.ApplyResources(this.tabUnits, "tabUnits");
            this.tabUnits.Controls.Add(this.flpUnits);
            this.tabUnits.Name = "tabUnits";
            this.tabUnits.UseVisualStyleBackColor = true;
            // 
            // flpUnits
            // 
            resources.ApplyResources(this.flpUnits, "flpUnits");
            this.flpUnits.Name = "flpUnits";
            // 
            // tabOption
            // 
            resources.ApplyResources(this.tabOption, "tabOption");
            this.tabOption.Controls.Add(this.flpOption);
            this.tabOption.Name = "tabOption";
            this.tabOption.UseVisualStyleBackColor = true;
            // 
            // flpOption
            // 
            resources.ApplyResources(this.flpOption, "flpOption");
            this.flpOption.Name = "flpOption";
            // 
            // FormSyncSource
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tabCtrl);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormSyncSource";
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.FormSyncSource_Load);
            this.tabCtrl.ResumeLayout(false);
            this.tabUnits.ResumeLayout(false);
            this.tabOption.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.TabControl tabCtrl;
        private System.Windows.Forms.TabPage tabUnits;
        private System.Windows.Forms.FlowLayoutPanel flpUnits;
        private System.Windows.Forms.TabPage tabOption;
        private System.Windows.Forms.FlowLayoutPanel flpOption;
    }
}
