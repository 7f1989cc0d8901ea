namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormReport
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormReport));
            this.tbReport = new System.Windows.Forms.TabControl();
            this.tbPgReortSetting = new System.Windows.Forms.TabPage();
            this.gbxOutputRange = new System.Windows.Forms.GroupBox();
            this.rbtnABCursor = new System.Windows.Forms.RadioButton();
            this.rbtnAll = new System.Windows.Forms.RadioButton();
            this.gbxData = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            this.cbxGraph = new System.Windows.Forms.CheckBox();
            this.cbxStatistics = new System.Windows.Forms.CheckBox();
            this.cbxList = new System.Windows.Forms.CheckBox();
            this.gbxBasic = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.btnClearLogo = new System.Windows.Forms.Button();
            this.tbxLogoName = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.btnChangeLogo = new System.Windows.Forms.Button();
            this.tblPnlBasic = new System.Windows.Forms.TableLayoutPanel();
            this.tbxAuthor = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.tbxDestination = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.tbxSubtitle = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.lblReportTitle = new System.Windows.Forms.Label();
            this.lblDestination = new System.Windows.Forms.Label();
            this.lblReportSubTitle = new System.Windows.Forms.Label();
            this.lblAuthor = new System.Windows.Forms.Label();
            this.tbxTitle = new BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox();
            this.tbPgReportView = new System.Windows.Forms.TabPage();
            this.rvReport = new Microsoft.Reporting.WinForms.ReportViewer();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnClose = new System.Windows.Forms.Button();
            this.dsHeader = new BRILAVEL.GENNECT.One.TimeSeries.ReportSource.dsHeader();
            this.dtHeaderBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.dsCover = new BRILAVEL.GENNECT.One.TimeSeries.ReportSource.dsCover();
            this.dtCoverBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.dsContents = new BRILAVEL.GENNECT.One.TimeSeries.ReportSource.dsContents();
            this.dtContentsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.tbReport.SuspendLayout();
            this.tbPgReortSetting.SuspendLayout();
            this.gbxOutputRange.SuspendLayout();
            this.gbxData.SuspendLayout();
            this.tableLayoutPanel2.SuspendLayout();
            this.gbxBasic.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.tblPnlBasic.SuspendLayout();
            this.tbPgReportView.SuspendLayout();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dsHeader)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtHeaderBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dsCover)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtCoverBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dsContents)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtContentsBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // tbReport
            // 
            this.tbReport.Controls.Add(this.tbPgReortSetting);
            this.tbReport.Controls.Add(this.tbPgReportView);
            resources.ApplyResources(this.tbReport, "tbReport");
            this.tbReport.Name = "tbReport";
            this.tbReport.SelectedIndex = 0;
            this.tbReport.SelectedIndexChanged += new System.EventHandler(this.TbReport_SelectedIndexChanged);
            // 
            // tbPgReortSetting
            // 
            this.tbPgReortSetting.Controls.Add(this.gbxOutputRange);
            this.tbPgReortSetting.Controls.Add(this.gbxData);
            this.tbPgReortSetting.Controls.Add(this.gbxBasic);
            resources.ApplyResources(this.tbPgReortSetting, "tbPgReortSetting");
            this.tbPgReortSetting.Name = "tbPgReortSetting";
            this.tbPgReortSetting.UseVisualStyleBackColor = true;
            // 
            // gbxOutputRange
            // 
            resources.ApplyResources(this.gbxOutputRange, "gbxOutputRange");
            this.gbxOutputRange.Controls.Add(this.rbtnABCursor);
            this.gbxOutputRange.Controls.Add(this.rbtnAll);
            this.gbxOutputRange.Name = "gbxOutputRange";
            this.gbxOutputRange.TabStop = false;
            // 
            // rbtnABCursor
            // 
            resources.ApplyResources(this.rbtnABCursor, "rbtnABCursor");
            this.rbtnABCursor.Name = "rbtnABCursor";
            this.rbtnABCursor.TabStop = true;
            this.rbtnABCursor.UseVisualStyleBackColor = true;
            this.rbtnABCursor.CheckedChanged += new System.EventHandler(this.RbtnOutputRange_CheckedChanged);
            // 
            // rbtnAll
            // 
            resources.ApplyResources(this.rbtnAll, "rbtnAll");
            this.rbtnAll.Name = "rbtnAll";
            this.rbtnAll.TabStop = true;
            this.rbtnAll.UseVisualStyleBackColor = true;
            this.rbtnAll.CheckedChanged += new System.EventHandler(this.RbtnOutputRange_CheckedChanged);
            // 
            // gbxData
            // 
            resources.ApplyResources(this.gbxData, "gbxData");
            this.gbxData.Controls.Add(this.tableLayoutPanel2);
            this.gbxData.Name = "gbxData";
            this.gbxData.TabStop = false;
            // 
            // tableLayoutPanel2
            // 
            resources.ApplyResources(this.tableLayoutPanel2, "tableLayoutPanel2");
            this.tableLayoutPanel2.Controls.Add(this.cbxGraph, 0, 0);
            this.tableLayoutPanel2.Controls.Add(this.cbxStatistics, 2, 0);
            this.tableLayoutPanel2.Controls.Add(this.cbxList, 1, 0);
            this.tableLayoutPanel2.Name = "tableLayoutPanel2";
            // 
            // cbxGraph
            // 
            resources.ApplyResources(this.cbxGraph, "cbxGraph");
            this.cbxGraph.Name = "cbxGraph";
            this.cbxGraph.UseVisualStyleBackColor = true;
            // 
            // cbxStatistics
            // 
            resources.ApplyResources(this.cbxStatistics, "cbxStatistics");
            this.cbxStatistics.Name = "cbxStatistics";
            this.cbxStatistics.UseVisualStyleBackColor = true;
            // 
            // cbxList
            // 
            resources.ApplyResources(this.cbxList, "cbxList");
            this.cbxList.Name = "cbxList";
            this.cbxList.UseVisualStyleBackColor = true;
            // 
            // gbxBasic
            // 
            resources.ApplyResources(this.gbxBasic, "gbxBasic");
            this.gbxBasic.Controls.Add(this.label1);
            this.gbxBasic.Controls.Add(this.tableLayoutPanel1);
            this.gbxBasic.Controls.Add(this.tblPnlBasic);
            this.gbxBasic.Name = "gbxBasic";
            this.gbxBasic.TabStop = false;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.btnClearLogo, 2, 0);
            this.tableLayoutPanel1.Controls.Add(this.tbxLogoName, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.btnChangeLogo, 1, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // btnClearLogo
            // 
            resources.ApplyResources(this.btnClearLogo, "btnClearLogo");
            this.btnClearLogo.Name = "btnClearLogo";
            this.btnClearLogo.UseVisualStyleBackColor = true;
            this.btnClearLogo.Click += new System.EventHandler(this.BtnClearLogo_Click);
            // 
            // tbxLogoName
            // 
            resources.ApplyResources(this.tbxLogoName, "tbxLogoName");
            this.tbxLogoName.Name = "tbxLogoName";
            this.tbxLogoName.ReadOnly = true;
            // 
            // btnChangeLogo
            // 
            resources.ApplyResources(this.btnChangeLogo, "btnChangeLogo");
            this.btnChangeLogo.Name = "btnChangeLogo";
            this.btnChangeLogo.UseVisualStyleBackColor = true;
            this.btnChangeLogo.Click += new System.EventHandler(this.BtnChangeLogo_Click);
            // 
            // tblPnlBasic
            // 
            resources.ApplyResources(this.tblPnlBasic, "tblPnlBasic");
            this.tblPnlBasic.Controls.Add(this.tbxAuthor, 1, 3);
            this.tblPnlBasic.Controls.Add(this.tbxDestination, 1, 2);
            this.tblPnlBasic.Controls.Add(this.tbxSubtitle, 1, 1);
            this.tblPnlBasic.Controls.Add(this.lblReportTitle, 0, 0);
            this.tblPnlBasic.Controls.Add(this.lblDestination, 0, 2);
            this.tblPnlBasic.Controls.Add(this.lblReportSubTitle, 0, 1);
            this.tblPnlBasic.Controls.Add(this.lblAuthor, 0, 3);
            this.tblPnlBasic.Controls.Add(this.tbxTitle, 1, 0);
            this.tblPnlBasic.Name = "tblPnlBasic";
            // 
            // tbxAuthor
            // 
            resources.ApplyResources(this.tbxAuthor, "tbxAuthor");
            this.tbxAuthor.Name = "tbxAuthor";
            // 
            // tbxDestination
            // 
            resources.ApplyResources(this.tbxDestination, "tbxDestination");
            this.tbxDestination.Name = "tbxDestination";
            // 
            // tbxSubtitle
            // 
            resources.ApplyResources(this.tbxSubtitle, "tbxSubtitle");
            this.tbxSubtitle.Name = "tbxSubtitle";
            // 
            // lblReportTitle
            // 
            resources.ApplyResources(this.lblReportTitle, "lblReportTitle");
            this.lblReportTitle.Name = "lblReportTitle";
            // 
            // lblDestination
            // 
            resources.ApplyResources(this.lblDestination, "lblDestination");
            this.lblDestination.Name = "lblDestination";
            // 
            // lblReportSubTitle
            // 
            resources.ApplyResources(this.lblReportSubTitle, "lblReportSubTitle");
            this.lblReportSubTitle.Name = "lblReportSubTitle";
            // 
            // lblAuthor
            // 
            resources.ApplyResources(this.lblAuthor, "lblAuthor");
            this.lblAuthor.Name = "lblAuthor";
            // 
            // tbxTitle
            // 
            resources.ApplyResources(this.tbxTitle, "tbxTitle");
            this.tbxTitle.Name = "tbxTitle";
            // 
            // tbPgReportView
            // 
            this.tbPgReportView.Controls.Add(this.rvReport);
            resources.ApplyResources(this.tbPgReportView, "tbPgReportView");
            this.tbPgReportView.Name = "tbPgReportView";
            this.tbPgReportView.UseVisualStyleBackColor = true;
            // 
            // rvReport
            // 
            resources.ApplyResources(this.rvReport, "rvReport");
            this.rvReport.LocalReport.ReportEmbeddedResource = "";
            this.rvReport.Name = "rvReport";
            this.rvReport.PageCountMode = Microsoft.Reporting.WinForms.PageCountMode.Estimate;
            this.rvReport.ShowPrintButton = false;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnClose);
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
            // 
            // btnClose
            // 
            resources.ApplyResources(this.btnClose, "btnClose");
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnClose.Name = "btnClose";
            this.btnClose.UseVisualStyleBackColor = true;
            // 
            // dsHeader
            // 
            this.dsHeader.DataSetName = "dsHeader";
            this.dsHeader.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // dtHeaderBindingSource
            // 
            this.dtHeaderBindingSource.DataMember = "dtHeader";
            this.dtHeaderBindingSource.DataSource = this.dsHeader;
            // 
            // dsCover
            // 
            this.dsCover.DataSetName = "dsCover";
            this.dsCover.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // dtCoverBindingSource
            // 
            this.dtCoverBindingSource.DataMember = "dtCover";
            this.dtCoverBindingSource.DataSource = this.dsCover;
            // 
            // dsContents
            // 
            this.dsContents.DataSetName = "dsContents";
            this.dsContents.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // dtContentsBindingSource
            // 
            this.dtContentsBindingSource.DataMember = "dtContents";
            this.dtContentsBindingSource.DataSource = this.dsContents;
            // 
            // FormReport
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tbReport);
            this.Controls.Add(this.panel1);
            this.Name = "FormReport";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FrmReport_FormClosing);
            this.Load += new System.EventHandler(this.FrmReport_Load);
            this.tbReport.ResumeLayout(false);
            this.tbPgReortSetting.ResumeLayout(false);
            this.tbPgReortSetting.PerformLayout();
            this.gbxOutputRange.ResumeLayout(false);
            this.gbxOutputRange.PerformLayout();
            this.gbxData.ResumeLayout(false);
            this.gbxData.PerformLayout();
            this.tableLayoutPanel2.ResumeLayout(false);
            this.tableLayoutPanel2.PerformLayout();
            this.gbxBasic.ResumeLayout(false);
            this.gbxBasic.PerformLayout();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.tblPnlBasic.ResumeLayout(false);
            this.tblPnlBasic.PerformLayout();
            this.tbPgReportView.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dsHeader)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtHeaderBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dsCover)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtCoverBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dsContents)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtContentsBindingSource)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.TabControl tbReport;
        private System.Windows.Forms.TabPage tbPgReortSetting;
        private System.Windows.Forms.GroupBox gbxData;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
        private System.Windows.Forms.CheckBox cbxGraph;
        private System.Windows.Forms.CheckBox cbxStatistics;
        private System.Windows.Forms.CheckBox cbxList;
        private System.Windows.Forms.TabPage tbPgReportView;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnClose;
        private Microsoft.Reporting.WinForms.ReportViewer rvReport;
        private BRILAVEL.GENNECT.One.TimeSeries.ReportSource.dsHeader dsHeader;
        private System.Windows.Forms.BindingSource dtHeaderBindingSource;
        private BRILAVEL.GENNECT.One.TimeSeries.ReportSource.dsCover dsCover;
        private System.Windows.Forms.BindingSource dtCoverBindingSource;
        private BRILAVEL.GENNECT.One.TimeSeries.ReportSource.dsContents dsContents;
        private System.Windows.Forms.BindingSource dtContentsBindingSource;
        private System.Windows.Forms.GroupBox gbxBasic;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Button btnClearLogo;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxLogoName;
        private System.Windows.Forms.Button btnChangeLogo;
        private System.Windows.Forms.TableLayoutPanel tblPnlBasic;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxAuthor;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxDestination;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxSubtitle;
        private System.Windows.Forms.Label lblReportTitle;
        private System.Windows.Forms.Label lblDestination;
        private System.Windows.Forms.Label lblReportSubTitle;
        private System.Windows.Forms.Label lblAuthor;
        private BRILAVEL.GENNECT.One.Gui.Winforms.Textbox.WatermarkTextBox tbxTitle;
        private System.Windows.Forms.GroupBox gbxOutputRange;
        private System.Windows.Forms.RadioButton rbtnABCursor;
        private System.Windows.Forms.RadioButton rbtnAll;
    }
}
