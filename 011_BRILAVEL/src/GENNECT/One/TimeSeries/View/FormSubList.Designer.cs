namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormSubList
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSubList));
            this.tabListMeasuredValues = new System.Windows.Forms.TabControl();
            this.tabMeasuredValues1 = new System.Windows.Forms.TabPage();
            this.listMeasuredValues = new BRILAVEL.GENNECT.One.TimeSeries.View.ListMeasuredValuesPanel();
            this.tabMeasuredValues2 = new System.Windows.Forms.TabPage();
            this.eventListPanel = new BRILAVEL.GENNECT.One.TimeSeries.View.EventListPanel();
            this.tabMeasuredValues3 = new System.Windows.Forms.TabPage();
            this.waveFormPanel = new BRILAVEL.GENNECT.One.TimeSeries.View.WaveformPanel();
            this.tabMeasuredValues4 = new System.Windows.Forms.TabPage();
            this.statisticalAnalysisPanel = new BRILAVEL.GENNECT.One.TimeSeries.View.StatisticalAnalysisPanel();
            this.tabMeasuredValues5 = new System.Windows.Forms.TabPage();
            this.listABcursorValuesPanel = new BRILAVEL.GENNECT.One.TimeSeries.View.ListABcursorValuesPanel();
            this.imageList = new System.Windows.Forms.ImageList(this.components);
            this.tabListMeasuredValues.SuspendLayout();
            this.tabMeasuredValues1.SuspendLayout();
            this.tabMeasuredValues2.SuspendLayout();
            this.tabMeasuredValues3.SuspendLayout();
            this.tabMeasuredValues4.SuspendLayout();
            this.tabMeasuredValues5.SuspendLayout();
            this.SuspendLayout();
            // 
            // tabListMeasuredValues
            // 
            this.tabListMeasuredValues.Controls.Add(this.tabMeasuredValues1);
            this.tabListMeasuredValues.Controls.Add(this.tabMeasuredValues2);
            this.tabListMeasuredValues.Controls.Add(this.tabMeasuredValues3);
            this.tabListMeasuredValues.Controls.Add(this.tabMeasuredValues4);
            this.tabListMeasuredValues.Controls.Add(this.tabMeasuredValues5);
            resources.ApplyResources(this.tabListMeasuredValues, "tabListMeasuredValues");
            this.tabListMeasuredValues.ImageList = this.imageList;
            this.tabListMeasuredValues.Name = "tabListMeasuredValues";
            this.tabListMeasuredValues.SelectedIndex = 0;
            this.tabListMeasuredValues.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight;
            this.tabListMeasuredValues.SelectedIndexChanged += new System.EventHandler(this.ListMeasuredValues_SelectedIndexChanged);
            // 
            // tabMeasuredValues1
            // 
            this.tabMeasuredValues1.Controls.Add(this.listMeasuredValues);
            resources.ApplyResources(this.tabMeasuredValues1, "tabMeasuredValues1");
            this.tabMeasuredValues1.Name = "tabMeasuredValues1";
            this.tabMeasuredValues1.UseVisualStyleBackColor = true;
            // 
            // listMeasuredValues
            // 
            resources.ApplyResources(this.listMeasuredValues, "listMeasuredValues");
            this.listMeasuredValues.Name = "listMeasuredValues";
            // 
            // tabMeasuredValues2
            // 
            this.tabMeasuredValues2.Controls.Add(this.eventListPanel);
            resources.ApplyResources(this.tabMeasuredValues2, "tabMeasuredValues2");
            this.tabMeasuredValues2.Name = "tabMeasuredValues2";
            this.tabMeasuredValues2.UseVisualStyleBackColor = true;
            // 
            // eventListPanel
            // 
            resources.ApplyResources(this.eventListPanel, "eventListPanel");
            this.eventListPanel.Name = "eventListPanel";
            // 
            // tabMeasuredValues3
            // 
            this.tabMeasuredValues3.Controls.Add(this.waveFormPanel);
            resources.ApplyResources(this.tabMeasuredValues3, "tabMeasuredValues3");
            this.tabMeasuredValues3.Name = "tabMeasuredValues3";
            this.tabMeasuredValues3.UseVisualStyleBackColor = true;
            // 
            // waveFormPanel
            // 
            resources.ApplyResources(this.waveFormPanel, "waveFormPanel");
            this.waveFormPanel.Name = "waveFormPanel";
            // 
            // tabMeasuredValues4
            // 
            this.tabMeasuredValues4.Controls.Add(this.statisticalAnalysisPanel);
            resources.ApplyResources(this.tabMeasuredValues4, "tabMeasuredValues4");
            this.tabMeasuredValues4.Name = "tabMeasuredValues4";
            this.tabMeasuredValues4.UseVisualStyleBackColor = true;
            // 
            // statisticalAnalysisPanel
            // 
            resources.ApplyResources(this.statisticalAnalysisPanel, "statisticalAnalysisPanel");
            this.statisticalAnalysisPanel.Name = "statisticalAnalysisPanel";
            // 
            // tabMeasuredValues5
            // 
            this.tabMeasuredValues5.Controls.Add(this.listABcursorValuesPanel);
            resources.ApplyResources(this.tabMeasuredValues5, "tabMeasuredValues5");
            this.tabMeasuredValues5.Name = "tabMeasuredValues5";
            this.tabMeasuredValues5.UseVisualStyleBackColor = true;
            // 
            // listABcursorValuesPanel
            // 
            resources.ApplyResources(this.listABcursorValuesPanel, "listABcursorValuesPanel");
            this.listABcursorValuesPanel.Name = "listABcursorValuesPanel";
            // 
            // imageList
            // 
            this.imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList.ImageStream")));
            this.imageList.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList.Images.SetKeyName(0, "MEASURE_DATA_LIST_ABLE.png");
            this.imageList.Images.SetKeyName(1, "EVENT_LIST_ABLE.png");
            this.imageList.Images.SetKeyName(2, "SEARCH_ABLE.png");
            this.imageList.Images.SetKeyName(3, "STATISTICS_ABLE.png");
            this.imageList.Images.SetKeyName(4, "AB_CURSOR_LIST_ABLE.png");
            this.imageList.Images.SetKeyName(5, "MEASURE_DATA_LIST_DISABLE.png");
            this.imageList.Images.SetKeyName(6, "EVENT_LIST_DISABLE.png");
            this.imageList.Images.SetKeyName(7, "SEARCH_DISABLE.png");
            this.imageList.Images.SetKeyName(8, "STATISTICS_DISABLE.png");
            this.imageList.Images.SetKeyName(9, "AB_CURSOR_LIST_DISABLE.png");
            // 
            // FormSubList
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tabListMeasuredValues);
            this.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockRight;
            this.Name = "FormSubList";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormSubList_FormClosing);
            this.tabListMeasuredValues.ResumeLayout(false);
            this.tabMeasuredValues1.ResumeLayout(false);
            this.tabMeasuredValues2.ResumeLayout(false);
            this.tabMeasuredValues3.ResumeLayout(false);
            this.tabMeasuredValues4.ResumeLayout(false);
            this.tabMeasuredValues5.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.TabControl tabListMeasuredValues;
        private System.Windows.Forms.TabPage tabMeasuredValues1;
        private ListMeasuredValuesPanel listMeasuredValues;
        private System.Windows.Forms.TabPage tabMeasuredValues2;
        private EventListPanel eventListPanel;
        private System.Windows.Forms.TabPage tabMeasuredValues3;
        private WaveformPanel waveFormPanel;
        private System.Windows.Forms.TabPage tabMeasuredValues4;
        private StatisticalAnalysisPanel statisticalAnalysisPanel;
        private System.Windows.Forms.TabPage tabMeasuredValues5;
        private ListABcursorValuesPanel listABcursorValuesPanel;
        private System.Windows.Forms.ImageList imageList;
    }
}
