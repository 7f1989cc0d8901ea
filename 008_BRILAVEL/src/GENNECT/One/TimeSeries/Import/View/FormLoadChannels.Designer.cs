namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View {
    partial class FormLoadChannels {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormLoadChannels));
            this.splitMain = new System.Windows.Forms.SplitContainer();
            this.tvExMain = new BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeViewEx();
            this.propMain = new System.Windows.Forms.PropertyGrid();
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.tlpBottom = new System.Windows.Forms.TableLayoutPanel();
            this.btnImport = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.gbxPreviewOption = new System.Windows.Forms.GroupBox();
            this.rbtnPreviewNo = new System.Windows.Forms.RadioButton();
            this.rbtnPreviewYes = new System.Windows.Forms.RadioButton();
            this.tlpTop = new System.Windows.Forms.TableLayoutPanel();
            this.lblSelection = new System.Windows.Forms.Label();
            this.cbxSelectAll = new System.Windows.Forms.CheckBox();
            this.cbxShowChecked = new System.Windows.Forms.CheckBox();
            this.pnlInvisible = new System.Windows.Forms.Panel();
            this.lblInstrumentName = new System.Windows.Forms.Label();
            this.tbxInstrumentName = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.lblChannelName = new System.Windows.Forms.Label();
            this.tbxChannelName = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.statusBar = new System.Windows.Forms.StatusStrip();
            this.pgBarToolStrip = new System.Windows.Forms.ToolStripProgressBar();
            this.lblBarToolStrip = new System.Windows.Forms.ToolStripStatusLabel();
            ((System.ComponentModel.ISupportInitialize)(this.splitMain)).BeginInit();
            this.splitMain.Panel1.SuspendLayout();
            this.splitMain.Panel2.SuspendLayout();
            this.splitMain.SuspendLayout();
            this.tlpMain.SuspendLayout();
            this.tlpBottom.SuspendLayout();
            this.gbxPreviewOption.SuspendLayout();
            this.tlpTop.SuspendLayout();
            this.pnlInvisible.SuspendLayout();
            this.statusBar.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitMain
            // 
            resources.ApplyResources(this.splitMain, "splitMain");
            this.splitMain.Name = "splitMain";
            // 
            // splitMain.Panel1
            // 
            this.splitMain.Panel1.Controls.Add(this.tvExMain);
            // 
            // splitMain.Panel2
            // 
            this.splitMain.Panel2.Controls.Add(this.propMain);
            // 
            // tvExMain
            // 
            resources.ApplyResources(this.tvExMain, "tvExMain");
            this.tvExMain.Name = "tvExMain";
            this.tvExMain.SelectedNode = null;
            this.tvExMain.TriStateStyle = default(BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TriStateStyles);
            // 
            // propMain
            // 
            resources.ApplyResources(this.propMain, "propMain");
            this.propMain.Name = "propMain";
            // 
            // tlpMain
            // 
            resources.ApplyResources(this.tlpMain, "tlpMain");
            this.tlpMain.Controls.Add(this.splitMain, 0, 1);
            this.tlpMain.Controls.Add(this.tlpBottom, 0, 2);
            this.tlpMain.Controls.Add(this.tlpTop, 0, 0);
            this.tlpMain.Name = "tlpMain";
            // 
            // tlpBottom
            // 
            resources.ApplyResources(this.tlpBottom, "tlpBottom");
            this.tlpBottom.Controls.Add(this.btnImport, 2, 0);
            this.tlpBottom.Controls.Add(this.btnCancel, 3, 0);
            this.tlpBottom.Controls.Add(this.gbxPreviewOption, 0, 0);
            this.tlpBottom.Name = "tlpBottom";
            // 
            // btnImport
            // 
            resources.ApplyResources(this.btnImport, "btnImport");
            this.btnImport.Name = "btnImport";
            this.btnImport.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // gbxPreviewOption
            // 
            this.gbxPreviewOption.Controls.Add(this.rbtnPreviewNo);
            this.gbxPreviewOption.Controls.Add(this.rbtnPreviewYes);
            resources.ApplyResources(this.gbxPreviewOption, "gbxPreviewOption");
            this.gbxPreviewOption.Name = "gbxPreviewOption";
            this.gbxPreviewOption.TabStop = false;
            // 
            // rbtnPreviewNo
            // 
            resources.ApplyResources(this.rbtnPreviewNo, "rbtnPreviewNo");
            this.rbtnPreviewNo.Name = "rbtnPreviewNo";
            this.rbtnPreviewNo.TabStop = true;
            this.rbtnPreviewNo.UseVisualStyleBackColor = true;
            // 
            // rbtnPreviewYes
            // 
            resources.ApplyResources(this.rbtnPreviewYes, "rbtnPreviewYes");
            this.rbtnPreviewYes.Name = "rbtnPreviewYes";
            this.rbtnPreviewYes.TabStop = true;
            this.rbtnPreviewYes.UseVisualStyleBackColor = true;
            // 
            // tlpTop
            // 
            resources.ApplyResources(this.tlpTop, "tlpTop");
            this.tlpTop.Controls.Add(this.lblSelection, 0, 1);
            this.tlpTop.Controls.Add(this.cbxSelectAll, 1, 1);
            this.tlpTop.Controls.Add(this.cbxShowChecked, 2, 1);
            this.tlpTop.Controls.Add(this.pnlInvisible, 3, 1);
            this.tlpTop.Name = "tlpTop";
            // 
            // lblSelection
            // 
            resources.ApplyResources(this.lblSelection, "lblSelection");
            this.lblSelection.BackColor = System.Drawing.Color.RoyalBlue;
            this.lblSelection.ForeColor = System.Drawing.Color.White;
            this.lblSelection.Name = "lblSelection";
            // 
            // cbxSelectAll
            // 
            resources.ApplyResources(this.cbxSelectAll, "cbxSelectAll");
            this.cbxSelectAll.Name = "cbxSelectAll";
            this.cbxSelectAll.UseVisualStyleBackColor = true;
            // 
            // cbxShowChecked
            // 
            resources.ApplyResources(this.cbxShowChecked, "cbxShowChecked");
            this.cbxShowChecked.Name = "cbxShowChecked";
            this.cbxShowChecked.UseVisualStyleBackColor = true;
            // 
            // pnlInvisible
            // 
            this.pnlInvisible.Controls.Add(this.lblInstrumentName);
            this.pnlInvisible.Controls.Add(this.tbxInstrumentName);
            this.pnlInvisible.Controls.Add(this.lblChannelName);
            this.pnlInvisible.Controls.Add(this.tbxChannelName);
            resources.ApplyResources(this.pnlInvisible, "pnlInvisible");
            this.pnlInvisible.Name = "pnlInvisible";
            // 
            // lblInstrumentName
            // 
            resources.ApplyResources(this.lblInstrumentName, "lblInstrumentName");
            this.lblInstrumentName.Name = "lblInstrumentName";
            // 
            // tbxInstrumentName
            // 
            resources.ApplyResources(this.tbxInstrumentName, "tbxInstrumentName");
            this.tbxInstrumentName.Name = "tbxInstrumentName";
            // 
            // lblChannelName
            // 
            resources.ApplyResources(this.lblChannelName, "lblChannelName");
            this.lblChannelName.Name = "lblChannelName";
            // 
            // tbxChannelName
            // 
            resources.ApplyResources(this.tbxChannelName, "tbxChannelName");
            this.tbxChannelName.Name = "tbxChannelName";
            // 
            // statusBar
            // 
            resources.ApplyResources(this.statusBar, "statusBar");
            this.statusBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.pgBarToolStrip,
            this.lblBarToolStrip});
            this.statusBar.Name = "statusBar";
            // 
            // pgBarToolStrip
            // 
            this.pgBarToolStrip.Name = "pgBarToolStrip";
            resources.ApplyResources(this.pgBarToolStrip, "pgBarToolStrip");
            // 
            // lblBarToolStrip
            // 
            this.lblBarToolStrip.Name = "lblBarToolStrip";
            resources.ApplyResources(this.lblBarToolStrip, "lblBarToolStrip");
            this.lblBarToolStrip.Spring = true;
            // 
            // FormLoadChannels
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tlpMain);
            this.Controls.Add(this.statusBar);
            this.Name = "FormLoadChannels";
            this.splitMain.Panel1.ResumeLayout(false);
            this.splitMain.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitMain)).EndInit();
            this.splitMain.ResumeLayout(false);
            this.tlpMain.ResumeLayout(false);
            this.tlpBottom.ResumeLayout(false);
            this.gbxPreviewOption.ResumeLayout(false);
            this.gbxPreviewOption.PerformLayout();
            this.tlpTop.ResumeLayout(false);
            this.tlpTop.PerformLayout();
            this.pnlInvisible.ResumeLayout(false);
            this.pnlInvisible.PerformLayout();
            this.statusBar.ResumeLayout(false);
            this.statusBar.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.SplitContainer splitMain;
        private BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeViewEx tvExMain;
        private System.Windows.Forms.PropertyGrid propMain;
        private System.Windows.Forms.TableLayoutPanel tlpBottom;
        private System.Windows.Forms.Button btnImport;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.TableLayoutPanel tlpTop;
        private System.Windows.Forms.Label lblSelection;
        private System.Windows.Forms.CheckBox cbxSelectAll;
        private System.Windows.Forms.CheckBox cbxShowChecked;
        private System.Windows.Forms.Label lblInstrumentName;
        private System.Windows.Forms.Label lblChannelName;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxInstrumentName;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxChannelName;
        private System.Windows.Forms.StatusStrip statusBar;
        private System.Windows.Forms.ToolStripProgressBar pgBarToolStrip;
        private System.Windows.Forms.ToolStripStatusLabel lblBarToolStrip;
        private System.Windows.Forms.GroupBox gbxPreviewOption;
        private System.Windows.Forms.RadioButton rbtnPreviewNo;
        private System.Windows.Forms.RadioButton rbtnPreviewYes;
        private System.Windows.Forms.Panel pnlInvisible;
    }
}
