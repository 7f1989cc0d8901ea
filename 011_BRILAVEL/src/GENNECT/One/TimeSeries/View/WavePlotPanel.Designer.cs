namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class WavePlotPanel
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

        #region コンポーネント デザイナーで生成されたコード

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WavePlotPanel));
            this.plotView = new OxyPlot.WindowsForms.PlotView();
            this.tsmiEventMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiAddAnyEvent = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiEditAnyEvent = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDeleteAnyEvent = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDeleteAllAnyEvent = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiDisplayYaxisSetting = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiUndoRectangleExpansion = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiWaveTimeAxisMagPlus = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxisMagMinus = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxisSelect = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_Whole = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiWaveTimeAxis_500day = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_200day = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_100day = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_50day = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_20day = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_10day = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_5day = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_2day = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_1day = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_12hour = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_10hour = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_5hour = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_2hour = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_1hour = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_30min = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_20min = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_10min = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_5min = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_2min = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_1min = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_30s = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_20s = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_10s = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_5s = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_2s = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_1s = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_500ms = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_200ms = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_100ms = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_50ms = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_20ms = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_10ms = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_5ms = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_2ms = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_1ms = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_500us = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_200us = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_100us = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_50us = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_20us = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_10us = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_5us = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_2us = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_1us = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_500ns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_200ns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_100ns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_50ns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_20ns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_10ns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_5ns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_2ns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWaveTimeAxis_1ns = new System.Windows.Forms.ToolStripMenuItem();
            this.scrPlot = new BRILAVEL.GENNECT.One.TimeSeries.Panels.HCustomScrollBarControl();
            this.pnlTitle = new System.Windows.Forms.Panel();
            this.tbxTitle = new System.Windows.Forms.TextBox();
            this.lblTitle = new System.Windows.Forms.Label();
            this.lblLabel = new System.Windows.Forms.Label();
            this.tsmiMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiTitleChange = new System.Windows.Forms.ToolStripMenuItem();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.btnTimeAxisMagPlus = new System.Windows.Forms.Button();
            this.btnTimeAxisMagMinus = new System.Windows.Forms.Button();
            this.tsmiEventMenu.SuspendLayout();
            this.pnlTitle.SuspendLayout();
            this.tsmiMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // plotView
            // 
            resources.ApplyResources(this.plotView, "plotView");
            this.plotView.Name = "plotView";
            this.plotView.PanCursor = System.Windows.Forms.Cursors.Hand;
            this.plotView.ZoomHorizontalCursor = System.Windows.Forms.Cursors.SizeWE;
            this.plotView.ZoomRectangleCursor = System.Windows.Forms.Cursors.SizeNWSE;
            this.plotView.ZoomVerticalCursor = System.Windows.Forms.Cursors.SizeNS;
            this.plotView.Click += new System.EventHandler(this.WavePlotPanel_Click);
            // 
            // tsmiEventMenu
            // 
            this.tsmiEventMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiAddAnyEvent,
            this.tsmiEditAnyEvent,
            this.tsmiDeleteAnyEvent,
            this.tsmiDeleteAllAnyEvent,
            this.tsmiSeparator1,
            this.tsmiDisplayYaxisSetting,
            this.tsmiSeparator2,
            this.tsmiUndoRectangleExpansion,
            this.tsmiSeparator3,
            this.tsmiWaveTimeAxisMagPlus,
            this.tsmiWaveTimeAxisMagMinus,
            this.tsmiWaveTimeAxisSelect});
            this.tsmiEventMenu.Name = "tsmiEventMenu";
            resources.ApplyResources(this.tsmiEventMenu, "tsmiEventMenu");
            this.tsmiEventMenu.Opened += new System.EventHandler(this.TsmiEventMenu_Opened);
            // 
            // tsmiAddAnyEvent
            // 
            this.tsmiAddAnyEvent.Name = "tsmiAddAnyEvent";
            resources.ApplyResources(this.tsmiAddAnyEvent, "tsmiAddAnyEvent");
            this.tsmiAddAnyEvent.Click += new System.EventHandler(this.TsmiAddAnyEvent_Click);
            // 
            // tsmiEditAnyEvent
            // 
            this.tsmiEditAnyEvent.Name = "tsmiEditAnyEvent";
            resources.ApplyResources(this.tsmiEditAnyEvent, "tsmiEditAnyEvent");
            this.tsmiEditAnyEvent.Click += new System.EventHandler(this.TsmiEditAnyEvent_Click);
            // 
            // tsmiDeleteAnyEvent
            // 
            this.tsmiDeleteAnyEvent.Name = "tsmiDeleteAnyEvent";
            resources.ApplyResources(this.tsmiDeleteAnyEvent, "tsmiDeleteAnyEvent");
            this.tsmiDeleteAnyEvent.Click += new System.EventHandler(this.TsmiDeleteAnyEvent_Click);
            // 
            // tsmiDeleteAllAnyEvent
            // 
            this.tsmiDeleteAllAnyEvent.Name = "tsmiDeleteAllAnyEvent";
            resources.ApplyResources(this.tsmiDeleteAllAnyEvent, "tsmiDeleteAllAnyEvent");
            this.tsmiDeleteAllAnyEvent.Click += new System.EventHandler(this.TsmiDeleteAllAnyEvent_Click);
            // 
            // tsmiSeparator1
            // 
            this.tsmiSeparator1.Name = "tsmiSeparator1";
            resources.ApplyResources(this.tsmiSeparator1, "tsmiSeparator1");
            // 
            // tsmiDisplayYaxisSetting
            // 
            this.tsmiDisplayYaxisSetting.Name = "tsmiDisplayYaxisSetting";
            resources.ApplyResources(this.tsmiDisplayYaxisSetting, "tsmiDisplayYaxisSetting");
            this.tsmiDisplayYaxisSetting.Click += new System.EventHandler(this.TsmiDisplayYaxisSetting_Click);
            // 
            // tsmiSeparator2
            // 
            this.tsmiSeparator2.Name = "tsmiSeparator2";
            resources.ApplyResources(this.tsmiSeparator2, "tsmiSeparator2");
            // 
            // tsmiUndoRectangleExpansion
            // 
            this.tsmiUndoRectangleExpansion.Name = "tsmiUndoRectangleExpansion";
            resources.ApplyResources(this.tsmiUndoRectangleExpansion, "tsmiUndoRectangleExpansion");
            this.tsmiUndoRectangleExpansion.Click += new System.EventHandler(this.TsmiUndoRectangleExpansion_Click);
            // 
            // tsmiSeparator3
            // 
            this.tsmiSeparator3.Name = "tsmiSeparator3";
            resources.ApplyResources(this.tsmiSeparator3, "tsmiSeparator3");
            // 
            // tsmiWaveTimeAxisMagPlus
            // 
            this.tsmiWaveTimeAxisMagPlus.Name = "tsmiWaveTimeAxisMagPlus";
            resources.ApplyResources(this.tsmiWaveTimeAxisMagPlus, "tsmiWaveTimeAxisMagPlus");
            this.tsmiWaveTimeAxisMagPlus.Click += new System.EventHandler(this.TsmiWaveTimeAxisMagPlus_Click);
            // 
            // tsmiWaveTimeAxisMagMinus
            // 
            this.tsmiWaveTimeAxisMagMinus.Name = "tsmiWaveTimeAxisMagMinus";
            resources.ApplyResources(this.tsmiWaveTimeAxisMagMinus, "tsmiWaveTimeAxisMagMinus");
            this.tsmiWaveTimeAxisMagMinus.Click += new System.EventHandler(this.TsmiWaveTimeAxisMagMinus_Click);
            // 
            // tsmiWaveTimeAxisSelect
            // 
            this.tsmiWaveTimeAxisSelect.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiWaveTimeAxis_Whole,
            this.tsmiSeparator4,
            this.tsmiWaveTimeAxis_500day,
            this.tsmiWaveTimeAxis_200day,
            this.tsmiWaveTimeAxis_100day,
            this.tsmiWaveTimeAxis_50day,
            this.tsmiWaveTimeAxis_20day,
            this.tsmiWaveTimeAxis_10day,
            this.tsmiWaveTimeAxis_5day,
            this.tsmiWaveTimeAxis_2day,
            this.tsmiWaveTimeAxis_1day,
            this.tsmiWaveTimeAxis_12hour,
            this.tsmiWaveTimeAxis_10hour,
            this.tsmiWaveTimeAxis_5hour,
            this.tsmiWaveTimeAxis_2hour,
            this.tsmiWaveTimeAxis_1hour,
            this.tsmiWaveTimeAxis_30min,
            this.tsmiWaveTimeAxis_20min,
            this.tsmiWaveTimeAxis_10min,
            this.tsmiWaveTimeAxis_5min,
            this.tsmiWaveTimeAxis_2min,
            this.tsmiWaveTimeAxis_1min,
            this.tsmiWaveTimeAxis_30s,
            this.tsmiWaveTimeAxis_20s,
            this.tsmiWaveTimeAxis_10s,
            this.tsmiWaveTimeAxis_5s,
            this.tsmiWaveTimeAxis_2s,
            this.tsmiWaveTimeAxis_1s,
            this.tsmiWaveTimeAxis_500ms,
            this.tsmiWaveTimeAxis_200ms,
            this.tsmiWaveTimeAxis_100ms,
            this.tsmiWaveTimeAxis_50ms,
            this.tsmiWaveTimeAxis_20ms,
            this.tsmiWaveTimeAxis_10ms,
            this.tsmiWaveTimeAxis_5ms,
            this.tsmiWaveTimeAxis_2ms,
            this.tsmiWaveTimeAxis_1ms,
            this.tsmiWaveTimeAxis_500us,
            this.tsmiWaveTimeAxis_200us,
            this.tsmiWaveTimeAxis_100us,
            this.tsmiWaveTimeAxis_50us,
            this.tsmiWaveTimeAxis_20us,
            this.tsmiWaveTimeAxis_10us,
            this.tsmiWaveTimeAxis_5us,
            this.tsmiWaveTimeAxis_2us,
            this.tsmiWaveTimeAxis_1us,
            this.tsmiWaveTimeAxis_500ns,
            this.tsmiWaveTimeAxis_200ns,
            this.tsmiWaveTimeAxis_100ns,
            this.tsmiWaveTimeAxis_50ns,
            this.tsmiWaveTimeAxis_20ns,
            this.tsmiWaveTimeAxis_10ns,
            this.tsmiWaveTimeAxis_5ns,
            this.tsmiWaveTimeAxis_2ns,
            this.tsmiWaveTimeAxis_1ns});
            this.tsmiWaveTimeAxisSelect.Name = "tsmiWaveTimeAxisSelect";
            resources.ApplyResources(this.tsmiWaveTimeAxisSelect, "tsmiWaveTimeAxisSelect");
            // 
            // tsmiWaveTimeAxis_Whole
            // 
            this.tsmiWaveTimeAxis_Whole.Name = "tsmiWaveTimeAxis_Whole";
            resources.ApplyResources(this.tsmiWaveTimeAxis_Whole, "tsmiWaveTimeAxis_Whole");
            this.tsmiWaveTimeAxis_Whole.Click += new System.EventHandler(this.TsmiWaveTimeAxis_Whole_Click);
            // 
            // tsmiSeparator4
            // 
            this.tsmiSeparator4.Name = "tsmiSeparator4";
            resources.ApplyResources(this.tsmiSeparator4, "tsmiSeparator4");
            // 
            // tsmiWaveTimeAxis_500day
            // 
            this.tsmiWaveTimeAxis_500day.Name = "tsmiWaveTimeAxis_500day";
            resources.ApplyResources(this.tsmiWaveTimeAxis_500day, "tsmiWaveTimeAxis_500day");
            this.tsmiWaveTimeAxis_500day.Click += new System.EventHandler(this.TsmiWaveTimeAxis_500day_Click);
            // 
            // tsmiWaveTimeAxis_200day
            // 
            this.tsmiWaveTimeAxis_200day.Name = "tsmiWaveTimeAxis_200day";
            resources.ApplyResources(this.tsmiWaveTimeAxis_200day, "tsmiWaveTimeAxis_200day");
            this.tsmiWaveTimeAxis_200day.Click += new System.EventHandler(this.TsmiWaveTimeAxis_200day_Click);
            // 
            // tsmiWaveTimeAxis_100day
            // 
            this.tsmiWaveTimeAxis_100day.Name = "tsmiWaveTimeAxis_100day";
            resources.ApplyResources(this.tsmiWaveTimeAxis_100day, "tsmiWaveTimeAxis_100day");
            this.tsmiWaveTimeAxis_100day.Click += new System.EventHandler(this.TsmiWaveTimeAxis_100day_Click);
            // 
            // tsmiWaveTimeAxis_50day
            // 
            this.tsmiWaveTimeAxis_50day.Name = "tsmiWaveTimeAxis_50day";
            resources.ApplyResources(this.tsmiWaveTimeAxis_50day, "tsmiWaveTimeAxis_50day");
            this.tsmiWaveTimeAxis_50day.Click += new System.EventHandler(this.TsmiWaveTimeAxis_50day_Click);
            // 
            // tsmiWaveTimeAxis_20day
            // 
            this.tsmiWaveTimeAxis_20day.Name = "tsmiWaveTimeAxis_20day";
            resources.ApplyResources(this.tsmiWaveTimeAxis_20day, "tsmiWaveTimeAxis_20day");
            this.tsmiWaveTimeAxis_20day.Click += new System.EventHandler(this.TsmiWaveTimeAxis_20day_Click);
            // 
            // tsmiWaveTimeAxis_10day
            // 
            this.tsmiWaveTimeAxis_10day.Name = "tsmiWaveTimeAxis_10day";
            resources.ApplyResources(this.tsmiWaveTimeAxis_10day, "tsmiWaveTimeAxis_10day");
            this.tsmiWaveTimeAxis_10day.Click += new System.EventHandler(this.TsmiWaveTimeAxis_10day_Click);
            // 
            // tsmiWaveTimeAxis_5day
            // 
            this.tsmiWaveTimeAxis_5day.Name = "tsmiWaveTimeAxis_5day";
            resources.ApplyResources(this.tsmiWaveTimeAxis_5day, "tsmiWaveTimeAxis_5day");
            this.tsmiWaveTimeAxis_5day.Click += new System.EventHandler(this.TsmiWaveTimeAxis_5day_Click);
            // 
            // tsmiWaveTimeAxis_2day
            // 
            this.tsmiWaveTimeAxis_2day.Name = "tsmiWaveTimeAxis_2day";
            resources.ApplyResources(this.tsmiWaveTimeAxis_2day, "tsmiWaveTimeAxis_2day");
            this.tsmiWaveTimeAxis_2day.Click += new System.EventHandler(this.TsmiWaveTimeAxis_2day_Click);
            // 
            // tsmiWaveTimeAxis_1day
            // 
            this.tsmiWaveTimeAxis_1day.Name = "tsmiWaveTimeAxis_1day";
            resources.ApplyResources(this.tsmiWaveTimeAxis_1day, "tsmiWaveTimeAxis_1day");
            this.tsmiWaveTimeAxis_1day.Click += new System.EventHandler(this.TsmiWaveTimeAxis_1day_Click);
            // 
            // tsmiWaveTimeAxis_12hour
            // 
            this.tsmiWaveTimeAxis_12hour.Name = "tsmiWaveTimeAxis_12hour";
            resources.ApplyResources(this.tsmiWaveTimeAxis_12hour, "tsmiWaveTimeAxis_12hour");
            this.tsmiWaveTimeAxis_12hour.Click += new System.EventHandler(this.TsmiWaveTimeAxis_12hour_Click);
            // 
            // tsmiWaveTimeAxis_10hour
            // 
            this.tsmiWaveTimeAxis_10hour.Name = "tsmiWaveTimeAxis_10hour";
            resources.ApplyResources(this.tsmiWaveTimeAxis_10hour, "tsmiWaveTimeAxis_10hour");
            this.tsmiWaveTimeAxis_10hour.Click += new System.EventHandler(this.TsmiWaveTimeAxis_10hour_Click);
            // 
            // tsmiWaveTimeAxis_5hour
            // 
            this.tsmiWaveTimeAxis_5hour.Name = "tsmiWaveTimeAxis_5hour";
            resources.ApplyResources(this.tsmiWaveTimeAxis_5hour, "tsmiWaveTimeAxis_5hour");
            this.tsmiWaveTimeAxis_5hour.Click += new System.EventHandler(this.TsmiWaveTimeAxis_5hour_Click);
            // 
            // tsmiWaveTimeAxis_2hour
            // 
            this.tsmiWaveTimeAxis_2hour.Name = "tsmiWaveTimeAxis_2hour";
            resources.ApplyResources(this.tsmiWaveTimeAxis_2hour, "tsmiWaveTimeAxis_2hour");
            this.tsmiWaveTimeAxis_2hour.Click += new System.EventHandler(this.TsmiWaveTimeAxis_2hour_Click);
            // 
            // tsmiWaveTimeAxis_1hour
            // 
            this.tsmiWaveTimeAxis_1hour.Name = "tsmiWaveTimeAxis_1hour";
            resources.ApplyResources(this.tsmiWaveTimeAxis_1hour, "tsmiWaveTimeAxis_1hour");
            this.tsmiWaveTimeAxis_1hour.Click += new System.EventHandler(this.TsmiWaveTimeAxis_1hour_Click);
            // 
            // tsmiWaveTimeAxis_30min
            // 
            this.tsmiWaveTimeAxis_30min.Name = "tsmiWaveTimeAxis_30min";
            resources.ApplyResources(this.tsmiWaveTimeAxis_30min, "tsmiWaveTimeAxis_30min");
            this.tsmiWaveTimeAxis_30min.Click += new System.EventHandler(this.TsmiWaveTimeAxis_30min_Click);
            // 
            // tsmiWaveTimeAxis_20min
            // 
            this.tsmiWaveTimeAxis_20min.Name = "tsmiWaveTimeAxis_20min";
            resources.ApplyResources(this.tsmiWaveTimeAxis_20min, "tsmiWaveTimeAxis_20min");
            this.tsmiWaveTimeAxis_20min.Click += new System.EventHandler(this.TsmiWaveTimeAxis_20min_Click);
            // 
            // tsmiWaveTimeAxis_10min
            // 
            this.tsmiWaveTimeAxis_10min.Name = "tsmiWaveTimeAxis_10min";
            resources.ApplyResources(this.tsmiWaveTimeAxis_10min, "tsmiWaveTimeAxis_10min");
            this.tsmiWaveTimeAxis_10min.Click += new System.EventHandler(this.TsmiWaveTimeAxis_10min_Click);
            // 
            // tsmiWaveTimeAxis_5min
            // 
            this.tsmiWaveTimeAxis_5min.Name = "tsmiWaveTimeAxis_5min";
            resources.ApplyResources(this.tsmiWaveTimeAxis_5min, "tsmiWaveTimeAxis_5min");
            this.tsmiWaveTimeAxis_5min.Click += new System.EventHandler(this.TsmiWaveTimeAxis_5min_Click);
            // 
            // tsmiWaveTimeAxis_2min
            // 
            this.tsmiWaveTimeAxis_2min.Name = "tsmiWaveTimeAxis_2min";
            resources.ApplyResources(this.tsmiWaveTimeAxis_2min, "tsmiWaveTimeAxis_2min");
            this.tsmiWaveTimeAxis_2min.Click += new System.EventHandler(this.TsmiWaveTimeAxis_2min_Click);
            // 
            // tsmiWaveTimeAxis_1min
            // 
            this.tsmiWaveTimeAxis_1min.Name = "tsmiWaveTimeAxis_1min";
            resources.ApplyResources(this.tsmiWaveTimeAxis_1min, "tsmiWaveTimeAxis_1min");
            this.tsmiWaveTimeAxis_1min.Click += new System.EventHandler(this.TsmiWaveTimeAxis_1min_Click);
            // 
            // tsmiWaveTimeAxis_30s
            // 
            this.tsmiWaveTimeAxis_30s.Name = "tsmiWaveTimeAxis_30s";
            resources.ApplyResources(this.tsmiWaveTimeAxis_30s, "tsmiWaveTimeAxis_30s");
            this.tsmiWaveTimeAxis_30s.Click += new System.EventHandler(this.TsmiWaveTimeAxis_30s_Click);
            // 
            // tsmiWaveTimeAxis_20s
            // 
            this.tsmiWaveTimeAxis_20s.Name = "tsmiWaveTimeAxis_20s";
            resources.ApplyResources(this.tsmiWaveTimeAxis_20s, "tsmiWaveTimeAxis_20s");
            this.tsmiWaveTimeAxis_20s.Click += new System.EventHandler(this.TsmiWaveTimeAxis_20s_Click);
            // 
            // tsmiWaveTimeAxis_10s
            // 
            this.tsmiWaveTimeAxis_10s.Name = "tsmiWaveTimeAxis_10s";
            resources.ApplyResources(this.tsmiWaveTimeAxis_10s, "tsmiWaveTimeAxis_10s");
            this.tsmiWaveTimeAxis_10s.Click += new System.EventHandler(this.TsmiWaveTimeAxis_10s_Click);
            // 
            // tsmiWaveTimeAxis_5s
            // 
            this.tsmiWaveTimeAxis_5s.Name = "tsmiWaveTimeAxis_5s";
            resources.ApplyResources(this.tsmiWaveTimeAxis_5s, "tsmiWaveTimeAxis_5s");
            this.tsmiWaveTimeAxis_5s.Click += new System.EventHandler(this.TsmiWaveTimeAxis_5s_Click);
            // 
            // tsmiWaveTimeAxis_2s
            // 
            this.tsmiWaveTimeAxis_2s.Name = "tsmiWaveTimeAxis_2s";
            resources.ApplyResources(this.tsmiWaveTimeAxis_2s, "tsmiWaveTimeAxis_2s");
            this.tsmiWaveTimeAxis_2s.Click += new System.EventHandler(this.TsmiWaveTimeAxis_2s_Click);
            // 
            // tsmiWaveTimeAxis_1s
            // 
            this.tsmiWaveTimeAxis_1s.Name = "tsmiWaveTimeAxis_1s";
            resources.ApplyResources(this.tsmiWaveTimeAxis_1s, "tsmiWaveTimeAxis_1s");
            this.tsmiWaveTimeAxis_1s.Click += new System.EventHandler(this.TsmiWaveTimeAxis_1s_Click);
            // 
            // tsmiWaveTimeAxis_500ms
            // 
            this.tsmiWaveTimeAxis_500ms.Name = "tsmiWaveTimeAxis_500ms";
            resources.ApplyResources(this.tsmiWaveTimeAxis_500ms, "tsmiWaveTimeAxis_500ms");
            this.tsmiWaveTimeAxis_500ms.Click += new System.EventHandler(this.TsmiWaveTimeAxis_500ms_Click);
            // 
            // tsmiWaveTimeAxis_200ms
            // 
            this.tsmiWaveTimeAxis_200ms.Name = "tsmiWaveTimeAxis_200ms";
            resources.ApplyResources(this.tsmiWaveTimeAxis_200ms, "tsmiWaveTimeAxis_200ms");
            this.tsmiWaveTimeAxis_200ms.Click += new System.EventHandler(this.TsmiWaveTimeAxis_200ms_Click);
            // 
            // tsmiWaveTimeAxis_100ms
            // 
            this.tsmiWaveTimeAxis_100ms.Name = "tsmiWaveTimeAxis_100ms";
            resources.ApplyResources(this.tsmiWaveTimeAxis_100ms, "tsmiWaveTimeAxis_100ms");
            this.tsmiWaveTimeAxis_100ms.Click += new System.EventHandler(this.TsmiWaveTimeAxis_100ms_Click);
            // 
            // tsmiWaveTimeAxis_50ms
            // 
            this.tsmiWaveTimeAxis_50ms.Name = "tsmiWaveTimeAxis_50ms";
            resources.ApplyResources(this.tsmiWaveTimeAxis_50ms, "tsmiWaveTimeAxis_50ms");
            this.tsmiWaveTimeAxis_50ms.Click += new System.EventHandler(this.TsmiWaveTimeAxis_50ms_Click);
            // 
            // tsmiWaveTimeAxis_20ms
            // 
            this.tsmiWaveTimeAxis_20ms.Name = "tsmiWaveTimeAxis_20ms";
            resources.ApplyResources(this.tsmiWaveTimeAxis_20ms, "tsmiWaveTimeAxis_20ms");
            this.tsmiWaveTimeAxis_20ms.Click += new System.EventHandler(this.TsmiWaveTimeAxis_20ms_Click);
            // 
            // tsmiWaveTimeAxis_10ms
            // 
            this.tsmiWaveTimeAxis_10ms.Name = "tsmiWaveTimeAxis_10ms";
            resources.ApplyResources(this.tsmiWaveTimeAxis_10ms, "tsmiWaveTimeAxis_10ms");
            this.tsmiWaveTimeAxis_10ms.Click += new System.EventHandler(this.TsmiWaveTimeAxis_10ms_Click);
            // 
            // tsmiWaveTimeAxis_5ms
            // 
            this.tsmiWaveTimeAxis_5ms.Name = "tsmiWaveTimeAxis_5ms";
            resources.ApplyResources(this.tsmiWaveTimeAxis_5ms, "tsmiWaveTimeAxis_5ms");
            this.tsmiWaveTimeAxis_5ms.Click += new System.EventHandler(this.TsmiWaveTimeAxis_5ms_Click);
            // 
            // tsmiWaveTimeAxis_2ms
            // 
            this.tsmiWaveTimeAxis_2ms.Name = "tsmiWaveTimeAxis_2ms";
            resources.ApplyResources(this.tsmiWaveTimeAxis_2ms, "tsmiWaveTimeAxis_2ms");
            this.tsmiWaveTimeAxis_2ms.Click += new System.EventHandler(this.TsmiWaveTimeAxis_2ms_Click);
            // 
            // tsmiWaveTimeAxis_1ms
            // 
            this.tsmiWaveTimeAxis_1ms.Name = "tsmiWaveTimeAxis_1ms";
            resources.ApplyResources(this.tsmiWaveTimeAxis_1ms, "tsmiWaveTimeAxis_1ms");
            this.tsmiWaveTimeAxis_1ms.Click += new System.EventHandler(this.TsmiWaveTimeAxis_1ms_Click);
            // 
            // tsmiWaveTimeAxis_500us
            // 
            this.tsmiWaveTimeAxis_500us.Name = "tsmiWaveTimeAxis_500us";
            resources.ApplyResources(this.tsmiWaveTimeAxis_500us, "tsmiWaveTimeAxis_500us");
            this.tsmiWaveTimeAxis_500us.Click += new System.EventHandler(this.TsmiWaveTimeAxis_500us_Click);
            // 
            // tsmiWaveTimeAxis_200us
            // 
            this.tsmiWaveTimeAxis_200us.Name = "tsmiWaveTimeAxis_200us";
            resources.ApplyResources(this.tsmiWaveTimeAxis_200us, "tsmiWaveTimeAxis_200us");
            this.tsmiWaveTimeAxis_200us.Click += new System.EventHandler(this.TsmiWaveTimeAxis_200us_Click);
            // 
            // tsmiWaveTimeAxis_100us
            // 
            this.tsmiWaveTimeAxis_100us.Name = "tsmiWaveTimeAxis_100us";
            resources.ApplyResources(this.tsmiWaveTimeAxis_100us, "tsmiWaveTimeAxis_100us");
            this.tsmiWaveTimeAxis_100us.Click += new System.EventHandler(this.TsmiWaveTimeAxis_100us_Click);
            // 
            // tsmiWaveTimeAxis_50us
            // 
            this.tsmiWaveTimeAxis_50us.Name = "tsmiWaveTimeAxis_50us";
            resources.ApplyResources(this.tsmiWaveTimeAxis_50us, "tsmiWaveTimeAxis_50us");
            this.tsmiWaveTimeAxis_50us.Click += new System.EventHandler(this.TsmiWaveTimeAxis_50us_Click);
            // 
            // tsmiWaveTimeAxis_20us
            // 
            this.tsmiWaveTimeAxis_20us.Name = "tsmiWaveTimeAxis_20us";
            resources.ApplyResources(this.tsmiWaveTimeAxis_20us, "tsmiWaveTimeAxis_20us");
            this.tsmiWaveTimeAxis_20us.Click += new System.EventHandler(this.TsmiWaveTimeAxis_20us_Click);
            // 
            // tsmiWaveTimeAxis_10us
            // 
            this.tsmiWaveTimeAxis_10us.Name = "tsmiWaveTimeAxis_10us";
            resources.ApplyResources(this.tsmiWaveTimeAxis_10us, "tsmiWaveTimeAxis_10us");
            this.tsmiWaveTimeAxis_10us.Click += new System.EventHandler(this.TsmiWaveTimeAxis_10us_Click);
            // 
            // tsmiWaveTimeAxis_5us
            // 
            this.tsmiWaveTimeAxis_5us.Name = "tsmiWaveTimeAxis_5us";
            resources.ApplyResources(this.tsmiWaveTimeAxis_5us, "tsmiWaveTimeAxis_5us");
            this.tsmiWaveTimeAxis_5us.Click += new System.EventHandler(this.TsmiWaveTimeAxis_5us_Click);
            // 
            // tsmiWaveTimeAxis_2us
            // 
            this.tsmiWaveTimeAxis_2us.Name = "tsmiWaveTimeAxis_2us";
            resources.ApplyResources(this.tsmiWaveTimeAxis_2us, "tsmiWaveTimeAxis_2us");
            this.tsmiWaveTimeAxis_2us.Click += new System.EventHandler(this.TsmiWaveTimeAxis_2us_Click);
            // 
            // tsmiWaveTimeAxis_1us
            // 
            this.tsmiWaveTimeAxis_1us.Name = "tsmiWaveTimeAxis_1us";
            resources.ApplyResources(this.tsmiWaveTimeAxis_1us, "tsmiWaveTimeAxis_1us");
            this.tsmiWaveTimeAxis_1us.Click += new System.EventHandler(this.TsmiWaveTimeAxis_1us_Click);
            // 
            // tsmiWaveTimeAxis_500ns
            // 
            this.tsmiWaveTimeAxis_500ns.Name = "tsmiWaveTimeAxis_500ns";
            resources.ApplyResources(this.tsmiWaveTimeAxis_500ns, "tsmiWaveTimeAxis_500ns");
            this.tsmiWaveTimeAxis_500ns.Click += new System.EventHandler(this.TsmiWaveTimeAxis_500ns_Click);
            // 
            // tsmiWaveTimeAxis_200ns
            // 
            this.tsmiWaveTimeAxis_200ns.Name = "tsmiWaveTimeAxis_200ns";
            resources.ApplyResources(this.tsmiWaveTimeAxis_200ns, "tsmiWaveTimeAxis_200ns");
            this.tsmiWaveTimeAxis_200ns.Click += new System.EventHandler(this.TsmiWaveTimeAxis_200ns_Click);
            // 
            // tsmiWaveTimeAxis_100ns
            // 
            this.tsmiWaveTimeAxis_100ns.Name = "tsmiWaveTimeAxis_100ns";
            resources.ApplyResources(this.tsmiWaveTimeAxis_100ns, "tsmiWaveTimeAxis_100ns");
            this.tsmiWaveTimeAxis_100ns.Click += new System.EventHandler(this.TsmiWaveTimeAxis_100ns_Click);
            // 
            // tsmiWaveTimeAxis_50ns
            // 
            this.tsmiWaveTimeAxis_50ns.Name = "tsmiWaveTimeAxis_50ns";
            resources.ApplyResources(this.tsmiWaveTimeAxis_50ns, "tsmiWaveTimeAxis_50ns");
            this.tsmiWaveTimeAxis_50ns.Click += new System.EventHandler(this.TsmiWaveTimeAxis_50ns_Click);
            // 
            // tsmiWaveTimeAxis_20ns
            // 
            this.tsmiWaveTimeAxis_20ns.Name = "tsmiWaveTimeAxis_20ns";
            resources.ApplyResources(this.tsmiWaveTimeAxis_20ns, "tsmiWaveTimeAxis_20ns");
            this.tsmiWaveTimeAxis_20ns.Click += new System.EventHandler(this.TsmiWaveTimeAxis_20ns_Click);
            // 
            // tsmiWaveTimeAxis_10ns
            // 
            this.tsmiWaveTimeAxis_10ns.Name = "tsmiWaveTimeAxis_10ns";
            resources.ApplyResources(this.tsmiWaveTimeAxis_10ns, "tsmiWaveTimeAxis_10ns");
            this.tsmiWaveTimeAxis_10ns.Click += new System.EventHandler(this.TsmiWaveTimeAxis_10ns_Click);
            // 
            // tsmiWaveTimeAxis_5ns
            // 
            this.tsmiWaveTimeAxis_5ns.Name = "tsmiWaveTimeAxis_5ns";
            resources.ApplyResources(this.tsmiWaveTimeAxis_5ns, "tsmiWaveTimeAxis_5ns");
            this.tsmiWaveTimeAxis_5ns.Click += new System.EventHandler(this.TsmiWaveTimeAxis_5ns_Click);
            // 
            // tsmiWaveTimeAxis_2ns
            // 
            this.tsmiWaveTimeAxis_2ns.Name = "tsmiWaveTimeAxis_2ns";
            resources.ApplyResources(this.tsmiWaveTimeAxis_2ns, "tsmiWaveTimeAxis_2ns");
            this.tsmiWaveTimeAxis_2ns.Click += new System.EventHandler(this.TsmiWaveTimeAxis_2ns_Click);
            // 
            // tsmiWaveTimeAxis_1ns
            // 
            this.tsmiWaveTimeAxis_1ns.Name = "tsmiWaveTimeAxis_1ns";
            resources.ApplyResources(this.tsmiWaveTimeAxis_1ns, "tsmiWaveTimeAxis_1ns");
            this.tsmiWaveTimeAxis_1ns.Click += new System.EventHandler(this.TsmiWaveTimeAxis_1ns_Click);
            // 
            // scrPlot
            // 
            resources.ApplyResources(this.scrPlot, "scrPlot");
            this.scrPlot.Name = "scrPlot";
            this.scrPlot.TabStop = true;
            this.scrPlot.Scroll += new System.Windows.Forms.ScrollEventHandler(this.ScrPlot_Scroll);
            // 
            // pnlTitle
            // 
            resources.ApplyResources(this.pnlTitle, "pnlTitle");
            this.pnlTitle.BackColor = System.Drawing.Color.RoyalBlue;
            this.pnlTitle.Controls.Add(this.tbxTitle);
            this.pnlTitle.Controls.Add(this.lblTitle);
            this.pnlTitle.Controls.Add(this.lblLabel);
            this.pnlTitle.Name = "pnlTitle";
            this.toolTip.SetToolTip(this.pnlTitle, resources.GetString("pnlTitle.ToolTip"));
            // 
            // tbxTitle
            // 
            resources.ApplyResources(this.tbxTitle, "tbxTitle");
            this.tbxTitle.BackColor = System.Drawing.Color.LightYellow;
            this.tbxTitle.Name = "tbxTitle";
            this.tbxTitle.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TbxTitle_KeyPress);
            this.tbxTitle.Leave += new System.EventHandler(this.TbxTitle_Leave);
            // 
            // lblTitle
            // 
            resources.ApplyResources(this.lblTitle, "lblTitle");
            this.lblTitle.ForeColor = System.Drawing.SystemColors.Info;
            this.lblTitle.Name = "lblTitle";
            this.toolTip.SetToolTip(this.lblTitle, resources.GetString("lblTitle.ToolTip"));
            // 
            // lblLabel
            // 
            resources.ApplyResources(this.lblLabel, "lblLabel");
            this.lblLabel.ForeColor = System.Drawing.SystemColors.Info;
            this.lblLabel.Name = "lblLabel";
            // 
            // tsmiMenu
            // 
            this.tsmiMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiTitleChange});
            this.tsmiMenu.Name = "tsmiMenu";
            resources.ApplyResources(this.tsmiMenu, "tsmiMenu");
            this.tsmiMenu.Click += new System.EventHandler(this.TsmiMenu_Click);
            // 
            // tsmiTitleChange
            // 
            this.tsmiTitleChange.Name = "tsmiTitleChange";
            resources.ApplyResources(this.tsmiTitleChange, "tsmiTitleChange");
            // 
            // btnTimeAxisMagPlus
            // 
            resources.ApplyResources(this.btnTimeAxisMagPlus, "btnTimeAxisMagPlus");
            this.btnTimeAxisMagPlus.Name = "btnTimeAxisMagPlus";
            this.toolTip.SetToolTip(this.btnTimeAxisMagPlus, resources.GetString("btnTimeAxisMagPlus.ToolTip"));
            this.btnTimeAxisMagPlus.UseVisualStyleBackColor = true;
            this.btnTimeAxisMagPlus.Click += new System.EventHandler(this.BtnTimeAxisMagPlus_Click);
            // 
            // btnTimeAxisMagMinus
            // 
            resources.ApplyResources(this.btnTimeAxisMagMinus, "btnTimeAxisMagMinus");
            this.btnTimeAxisMagMinus.Name = "btnTimeAxisMagMinus";
            this.toolTip.SetToolTip(this.btnTimeAxisMagMinus, resources.GetString("btnTimeAxisMagMinus.ToolTip"));
            this.btnTimeAxisMagMinus.UseVisualStyleBackColor = true;
            this.btnTimeAxisMagMinus.Click += new System.EventHandler(this.BtnTimeAxisMagMinus_Click);
            // 
            // WavePlotPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.ContextMenuStrip = this.tsmiMenu;
            this.Controls.Add(this.btnTimeAxisMagMinus);
            this.Controls.Add(this.btnTimeAxisMagPlus);
            this.Controls.Add(this.pnlTitle);
            this.Controls.Add(this.scrPlot);
            this.Controls.Add(this.plotView);
            this.Name = "WavePlotPanel";
            this.Load += new System.EventHandler(this.WavePlotPanel_Load);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.WavePlotPanel_Paint);
            this.MouseClick += new System.Windows.Forms.MouseEventHandler(this.WavePlotPanel_Click);
            this.tsmiEventMenu.ResumeLayout(false);
            this.pnlTitle.ResumeLayout(false);
            this.pnlTitle.PerformLayout();
            this.tsmiMenu.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private OxyPlot.WindowsForms.PlotView plotView;
        private BRILAVEL.GENNECT.One.TimeSeries.Panels.HCustomScrollBarControl scrPlot;
        private System.Windows.Forms.Panel pnlTitle;
        private System.Windows.Forms.TextBox tbxTitle;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.Label lblLabel;
        private System.Windows.Forms.ContextMenuStrip tsmiMenu;
        private System.Windows.Forms.ToolStripMenuItem tsmiTitleChange;
        private System.Windows.Forms.ContextMenuStrip tsmiEventMenu;
        private System.Windows.Forms.ToolStripMenuItem tsmiAddAnyEvent;
        private System.Windows.Forms.ToolStripMenuItem tsmiEditAnyEvent;
        private System.Windows.Forms.ToolStripMenuItem tsmiDeleteAnyEvent;
        private System.Windows.Forms.ToolStripMenuItem tsmiDeleteAllAnyEvent;
        private System.Windows.Forms.ToolStripSeparator tsmiSeparator1;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayYaxisSetting;
        private System.Windows.Forms.ToolStripSeparator tsmiSeparator2;
        private System.Windows.Forms.ToolStripMenuItem tsmiUndoRectangleExpansion;
        private System.Windows.Forms.ToolStripSeparator tsmiSeparator3;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxisMagPlus;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxisMagMinus;
        private System.Windows.Forms.Button btnTimeAxisMagPlus;
        private System.Windows.Forms.Button btnTimeAxisMagMinus;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxisSelect;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_Whole;
        private System.Windows.Forms.ToolStripSeparator tsmiSeparator4;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_500day;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_200day;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_100day;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_50day;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_20day;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_10day;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_5day;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_2day;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_1day;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_12hour;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_10hour;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_5hour;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_2hour;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_1hour;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_30min;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_20min;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_10min;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_5min;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_2min;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_1min;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_30s;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_20s;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_10s;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_5s;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_2s;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_1s;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_500ms;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_200ms;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_100ms;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_50ms;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_20ms;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_10ms;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_5ms;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_2ms;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_1ms;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_500us;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_200us;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_100us;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_50us;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_20us;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_10us;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_5us;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_2us;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_1us;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_500ns;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_200ns;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_100ns;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_50ns;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_20ns;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_10ns;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_5ns;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_2ns;
        private System.Windows.Forms.ToolStripMenuItem tsmiWaveTimeAxis_1ns;
        private System.Windows.Forms.ToolTip toolTip;
    }
}
