namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View {
	partial class FormLoadChannels8001 {
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing) {
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		private void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormLoadChannels8001));
			this.splitMain = new System.Windows.Forms.SplitContainer();
			this.tabChannelSelect = new System.Windows.Forms.TabControl();
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.tvExMain = new BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeViewEx();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.tvExSub = new BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeViewEx();
			this.tabPage3 = new System.Windows.Forms.TabPage();
			this.tvExMainSc = new BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeViewEx();
			this.tabPage4 = new System.Windows.Forms.TabPage();
			this.tvExSubSc = new BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeViewEx();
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
			this.tabChannelSelect.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.tabPage2.SuspendLayout();
			this.tabPage3.SuspendLayout();
			this.tabPage4.SuspendLayout();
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
			resources.ApplyResources(this.splitMain.Panel1, "splitMain.Panel1");
			this.splitMain.Panel1.Controls.Add(this.tabChannelSelect);
			// 
			// splitMain.Panel2
			// 
			resources.ApplyResources(this.splitMain.Panel2, "splitMain.Panel2");
			this.splitMain.Panel2.Controls.Add(this.propMain);
			// 
			// tabChannelSelect
			// 
			resources.ApplyResources(this.tabChannelSelect, "tabChannelSelect");
			this.tabChannelSelect.Controls.Add(this.tabPage1);
			this.tabChannelSelect.Controls.Add(this.tabPage2);
			this.tabChannelSelect.Controls.Add(this.tabPage3);
			this.tabChannelSelect.Controls.Add(this.tabPage4);
			this.tabChannelSelect.Name = "tabChannelSelect";
			this.tabChannelSelect.SelectedIndex = 0;
			// 
			// tabPage1
			// 
			resources.ApplyResources(this.tabPage1, "tabPage1");
			this.tabPage1.Controls.Add(this.tvExMain);
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.UseVisualStyleBackColor = true;
			// 
			// tvExMain
			// 
			resources.ApplyResources(this.tvExMain, "tvExMain");
			this.tvExMain.MultiSelectedNodes = ((System.Collections.Generic.List<BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeNodeEx>)(resources.GetObject("tvExMain.MultiSelectedNodes")));
			this.tvExMain.Name = "tvExMain";
			this.tvExMain.SelectedNode = null;
			this.tvExMain.TriStateStyle = default(BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TriStateStyles);
			// 
			// tabPage2
			// 
			resources.ApplyResources(this.tabPage2, "tabPage2");
			this.tabPage2.Controls.Add(this.tvExSub);
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.UseVisualStyleBackColor = true;
			// 
			// tvExSub
			// 
			resources.ApplyResources(this.tvExSub, "tvExSub");
			this.tvExSub.MultiSelectedNodes = ((System.Collections.Generic.List<BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeNodeEx>)(resources.GetObject("tvExSub.MultiSelectedNodes")));
			this.tvExSub.Name = "tvExSub";
			this.tvExSub.SelectedNode = null;
			this.tvExSub.TriStateStyle = default(BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TriStateStyles);
			// 
			// tabPage3
			// 
			resources.ApplyResources(this.tabPage3, "tabPage3");
			this.tabPage3.Controls.Add(this.tvExMainSc);
			this.tabPage3.Name = "tabPage3";
			this.tabPage3.UseVisualStyleBackColor = true;
			// 
			// tvExMainSc
			// 
			resources.ApplyResources(this.tvExMainSc, "tvExMainSc");
			this.tvExMainSc.MultiSelectedNodes = ((System.Collections.Generic.List<BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeNodeEx>)(resources.GetObject("tvExMainSc.MultiSelectedNodes")));
			this.tvExMainSc.Name = "tvExMainSc";
			this.tvExMainSc.SelectedNode = null;
			this.tvExMainSc.TriStateStyle = default(BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TriStateStyles);
			// 
			// tabPage4
			// 
			resources.ApplyResources(this.tabPage4, "tabPage4");
			this.tabPage4.Controls.Add(this.tvExSubSc);
			this.tabPage4.Name = "tabPage4";
			this.tabPage4.UseVisualStyleBackColor = true;
			// 
			// tvExSubSc
			// 
			resources.ApplyResources(this.tvExSubSc, "tvExSubSc");
			this.tvExSubSc.MultiSelectedNodes = ((System.Collections.Generic.List<BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeNodeEx>)(resources.GetObject("tvExSubSc.MultiSelectedNodes")));
			this.tvExSubSc.Name = "tvExSubSc";
			this.tvExSubSc.SelectedNode = null;
			this.tvExSubSc.TriStateStyle = default(BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TriStateStyles);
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
			resources.ApplyResources(this.gbxPreviewOption, "gbxPreviewOption");
			this.gbxPreviewOption.Controls.Add(this.rbtnPreviewNo);
			this.gbxPreviewOption.Controls.Add(this.rbtnPreviewYes);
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
			resources.ApplyResources(this.pnlInvisible, "pnlInvisible");
			this.pnlInvisible.Controls.Add(this.lblInstrumentName);
			this.pnlInvisible.Controls.Add(this.tbxInstrumentName);
			this.pnlInvisible.Controls.Add(this.lblChannelName);
			this.pnlInvisible.Controls.Add(this.tbxChannelName);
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
			this.statusBar.ImageScalingSize = new System.Drawing.Size(24, 24);
			this.statusBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.pgBarToolStrip,
			this.lblBarToolStrip});
			this.statusBar.Name = "statusBar";
			// 
			// pgBarToolStrip
			// 
			resources.ApplyResources(this.pgBarToolStrip, "pgBarToolStrip");
			this.pgBarToolStrip.Name = "pgBarToolStrip";
			// 
			// lblBarToolStrip
			// 
			resources.ApplyResources(this.lblBarToolStrip, "lblBarToolStrip");
			this.lblBarToolStrip.Name = "lblBarToolStrip";
			this.lblBarToolStrip.Spring = true;
			// 
			// FormLoadChannels8001
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.tlpMain);
			this.Controls.Add(this.statusBar);
			this.Name = "FormLoadChannels8001";
			this.splitMain.Panel1.ResumeLayout(false);
			this.splitMain.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.splitMain)).EndInit();
			this.splitMain.ResumeLayout(false);
			this.tabChannelSelect.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.tabPage2.ResumeLayout(false);
			this.tabPage3.ResumeLayout(false);
			this.tabPage4.ResumeLayout(false);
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
		private System.Windows.Forms.TabControl tabChannelSelect;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.TabPage tabPage2;
		private BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeViewEx tvExSub;
		private System.Windows.Forms.TabPage tabPage4;
		private System.Windows.Forms.TabPage tabPage3;
		private BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeViewEx tvExMainSc;
		private BRILAVEL.GENNECT.One.Gui.Winforms.TreeView.TreeViewEx tvExSubSc;
	}
}
