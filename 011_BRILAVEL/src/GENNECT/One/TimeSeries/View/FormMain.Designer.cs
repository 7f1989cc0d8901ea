using BRILAVEL.GENNECT.One.TimeSeries.Common;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    using BRILAVEL.GENNECT.One.TimeSeries.Properties;

    partial class FormMain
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

        #region Windows フォーム デザイナで生成されたコード

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
            this.FileMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.DisplayMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.LanguageMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.InfoMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.msMain = new System.Windows.Forms.MenuStrip();
            this.tsmiFile = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiFileSave = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCreateReport = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiFileEnd = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplay = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayWave = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayWaveHighlight = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayWaveHighlightON = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayWaveHighlightOFF = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLayoutWaveDevide = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLayoutWaveDevide_1 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLayoutWaveDevide_2 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLayoutWaveDevide_4 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLayoutWaveDevide_8 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayWindow = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayWindowChannel = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayWindowList = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayWindowStatusBar = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayCursor = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayCursor_AB = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayHCursor_AB = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayEvent = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayEventAny = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiDisplayEventAnalysis = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLang = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLangJapan = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLangEnglish = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLangAuto = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiInfo = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiInfoVersion = new System.Windows.Forms.ToolStripMenuItem();
            this.dockPanel = new WeifenLuo.WinFormsUI.Docking.DockPanel();
            this.stsBar = new WaveStatusBar(this.components);
            this.toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsslTraceCursor = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsslCursorA = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsslCursorB = new System.Windows.Forms.ToolStripStatusLabel();
            this.msMain.SuspendLayout();
            this.stsBar.SuspendLayout();
            this.SuspendLayout();
            // 
            // FileMenuItem
            // 
            this.FileMenuItem.Name = "FileMenuItem";
            resources.ApplyResources(this.FileMenuItem, "FileMenuItem");
            // 
            // DisplayMenuItem
            // 
            this.DisplayMenuItem.Name = "DisplayMenuItem";
            resources.ApplyResources(this.DisplayMenuItem, "DisplayMenuItem");
            // 
            // LanguageMenuItem
            // 
            this.LanguageMenuItem.Name = "LanguageMenuItem";
            resources.ApplyResources(this.LanguageMenuItem, "LanguageMenuItem");
            // 
            // InfoMenuItem
            // 
            this.InfoMenuItem.Name = "InfoMenuItem";
            resources.ApplyResources(this.InfoMenuItem, "InfoMenuItem");
            // 
            // msMain
            // 
            this.msMain.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiFile,
            this.tsmiDisplay,
            this.tsmiLang,
            this.tsmiInfo});
            resources.ApplyResources(this.msMain, "msMain");
            this.msMain.Name = "msMain";
            // 
            // tsmiFile
            // 
            this.tsmiFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiFileSave,
            this.tsmiCreateReport,
            this.tsmiFileEnd});
            this.tsmiFile.Name = "tsmiFile";
            resources.ApplyResources(this.tsmiFile, "tsmiFile");
            // 
            // tsmiFileSave
            // 
            this.tsmiFileSave.Name = "tsmiFileSave";
            resources.ApplyResources(this.tsmiFileSave, "tsmiFileSave");
            this.tsmiFileSave.Click += new System.EventHandler(this.TsmiFileSave_Click);
            // 
            // tsmiCreateReport
            // 
            this.tsmiCreateReport.Name = "tsmiCreateReport";
            resources.ApplyResources(this.tsmiCreateReport, "tsmiCreateReport");
            this.tsmiCreateReport.Click += new System.EventHandler(this.TsmiCreateReport_Click);
            // 
            // tsmiFileEnd
            // 
            this.tsmiFileEnd.Name = "tsmiFileEnd";
            resources.ApplyResources(this.tsmiFileEnd, "tsmiFileEnd");
            this.tsmiFileEnd.Click += new System.EventHandler(this.TsmiFileEnd_Click);
            // 
            // tsmiDisplay
            // 
            this.tsmiDisplay.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiDisplayWave,
            this.tsmiDisplayWindow,
            this.tsmiDisplayCursor,
            this.tsmiDisplayEvent});
            this.tsmiDisplay.Name = "tsmiDisplay";
            resources.ApplyResources(this.tsmiDisplay, "tsmiDisplay");
            // 
            // tsmiDisplayWave
            // 
            this.tsmiDisplayWave.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiDisplayWaveHighlight,
            this.tsmiLayoutWaveDevide});
            this.tsmiDisplayWave.Name = "tsmiDisplayWave";
            resources.ApplyResources(this.tsmiDisplayWave, "tsmiDisplayWave");
            // 
            // tsmiDisplayWaveHighlight
            // 
            this.tsmiDisplayWaveHighlight.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiDisplayWaveHighlightON,
            this.tsmiDisplayWaveHighlightOFF});
            this.tsmiDisplayWaveHighlight.Name = "tsmiDisplayWaveHighlight";
            resources.ApplyResources(this.tsmiDisplayWaveHighlight, "tsmiDisplayWaveHighlight");
            this.tsmiDisplayWaveHighlight.DropDownOpened += new System.EventHandler(this.TsmiDisplayWaveHighlight_DropDownOpened);
            // 
            // tsmiDisplayWaveHighlightON
            // 
            this.tsmiDisplayWaveHighlightON.Name = "tsmiDisplayWaveHighlightON";
            resources.ApplyResources(this.tsmiDisplayWaveHighlightON, "tsmiDisplayWaveHighlightON");
            this.tsmiDisplayWaveHighlightON.Click += new System.EventHandler(this.TsmiDisplayWaveHighlightON_Click);
            // 
            // tsmiDisplayWaveHighlightOFF
            // 
            this.tsmiDisplayWaveHighlightOFF.Name = "tsmiDisplayWaveHighlightOFF";
            resources.ApplyResources(this.tsmiDisplayWaveHighlightOFF, "tsmiDisplayWaveHighlightOFF");
            this.tsmiDisplayWaveHighlightOFF.Click += new System.EventHandler(this.TsmiDisplayWaveHighlightON_Click);
            // 
            // tsmiLayoutWaveDevide
            // 
            this.tsmiLayoutWaveDevide.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiLayoutWaveDevide_1,
            this.tsmiLayoutWaveDevide_2,
            this.tsmiLayoutWaveDevide_4,
            this.tsmiLayoutWaveDevide_8});
            this.tsmiLayoutWaveDevide.Name = "tsmiLayoutWaveDevide";
            resources.ApplyResources(this.tsmiLayoutWaveDevide, "tsmiLayoutWaveDevide");
            // 
            // tsmiLayoutWaveDevide_1
            // 
            this.tsmiLayoutWaveDevide_1.Name = "tsmiLayoutWaveDevide_1";
            resources.ApplyResources(this.tsmiLayoutWaveDevide_1, "tsmiLayoutWaveDevide_1");
            this.tsmiLayoutWaveDevide_1.Tag = "1";
            this.tsmiLayoutWaveDevide_1.Click += new System.EventHandler(this.TsmiLayoutWaveDevide_Click);
            // 
            // tsmiLayoutWaveDevide_2
            // 
            this.tsmiLayoutWaveDevide_2.Name = "tsmiLayoutWaveDevide_2";
            resources.ApplyResources(this.tsmiLayoutWaveDevide_2, "tsmiLayoutWaveDevide_2");
            this.tsmiLayoutWaveDevide_2.Tag = "2";
            this.tsmiLayoutWaveDevide_2.Click += new System.EventHandler(this.TsmiLayoutWaveDevide_Click);
            // 
            // tsmiLayoutWaveDevide_4
            // 
            this.tsmiLayoutWaveDevide_4.Name = "tsmiLayoutWaveDevide_4";
            resources.ApplyResources(this.tsmiLayoutWaveDevide_4, "tsmiLayoutWaveDevide_4");
            this.tsmiLayoutWaveDevide_4.Tag = "4";
            this.tsmiLayoutWaveDevide_4.Click += new System.EventHandler(this.TsmiLayoutWaveDevide_Click);
            // 
            // tsmiLayoutWaveDevide_8
            // 
            this.tsmiLayoutWaveDevide_8.Name = "tsmiLayoutWaveDevide_8";
            resources.ApplyResources(this.tsmiLayoutWaveDevide_8, "tsmiLayoutWaveDevide_8");
            this.tsmiLayoutWaveDevide_8.Tag = "8";
            this.tsmiLayoutWaveDevide_8.Click += new System.EventHandler(this.TsmiLayoutWaveDevide_Click);
            // 
            // tsmiDisplayWindow
            // 
            this.tsmiDisplayWindow.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiDisplayWindowChannel,
            this.tsmiDisplayWindowList,
            this.tsmiDisplayWindowStatusBar});
            this.tsmiDisplayWindow.Name = "tsmiDisplayWindow";
            resources.ApplyResources(this.tsmiDisplayWindow, "tsmiDisplayWindow");
            this.tsmiDisplayWindow.DropDownOpened += new System.EventHandler(this.TsmiDisplayWindow_DropDownOpened);
            // 
            // tsmiDisplayWindowChannel
            // 
            this.tsmiDisplayWindowChannel.Name = "tsmiDisplayWindowChannel";
            resources.ApplyResources(this.tsmiDisplayWindowChannel, "tsmiDisplayWindowChannel");
            this.tsmiDisplayWindowChannel.Click += new System.EventHandler(this.TsmiDisplayWindowChannel_Click);
            // 
            // tsmiDisplayWindowList
            // 
            this.tsmiDisplayWindowList.Name = "tsmiDisplayWindowList";
            resources.ApplyResources(this.tsmiDisplayWindowList, "tsmiDisplayWindowList");
            this.tsmiDisplayWindowList.Click += new System.EventHandler(this.TsmiDisplayWindowList_Click);
            // 
            // tsmiDisplayWindowStatusBar
            // 
            this.tsmiDisplayWindowStatusBar.Name = "tsmiDisplayWindowStatusBar";
            resources.ApplyResources(this.tsmiDisplayWindowStatusBar, "tsmiDisplayWindowStatusBar");
            this.tsmiDisplayWindowStatusBar.Click += new System.EventHandler(this.TsmiDisplayWindowStatusBar_Click);
            // 
            // tsmiDisplayCursor
            // 
            this.tsmiDisplayCursor.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiDisplayCursor_AB,
            this.tsmiDisplayHCursor_AB});
            this.tsmiDisplayCursor.Name = "tsmiDisplayCursor";
            resources.ApplyResources(this.tsmiDisplayCursor, "tsmiDisplayCursor");
            this.tsmiDisplayCursor.DropDownOpened += new System.EventHandler(this.TsmiDisplayCursor_DropDownOpened);
            // 
            // tsmiDisplayCursor_AB
            // 
            this.tsmiDisplayCursor_AB.Name = "tsmiDisplayCursor_AB";
            resources.ApplyResources(this.tsmiDisplayCursor_AB, "tsmiDisplayCursor_AB");
            this.tsmiDisplayCursor_AB.Click += new System.EventHandler(this.TsmiDisplayCursor_A_Click);
            // 
            // tsmiDisplayHCursor_AB
            // 
            this.tsmiDisplayHCursor_AB.Name = "tsmiDisplayHCursor_AB";
            resources.ApplyResources(this.tsmiDisplayHCursor_AB, "tsmiDisplayHCursor_AB");
            this.tsmiDisplayHCursor_AB.Click += new System.EventHandler(this.TsmiDisplayCursor_A_Click);
            // 
            // tsmiDisplayEvent
            // 
            this.tsmiDisplayEvent.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiDisplayEventAny,
            this.tsmiDisplayEventAnalysis});
            this.tsmiDisplayEvent.Name = "tsmiDisplayEvent";
            resources.ApplyResources(this.tsmiDisplayEvent, "tsmiDisplayEvent");
            this.tsmiDisplayEvent.DropDownOpened += new System.EventHandler(this.TsmiDisplayEvent_DropDownOpened);
            // 
            // tsmiDisplayEventAny
            // 
            this.tsmiDisplayEventAny.Name = "tsmiDisplayEventAny";
            resources.ApplyResources(this.tsmiDisplayEventAny, "tsmiDisplayEventAny");
            this.tsmiDisplayEventAny.Click += new System.EventHandler(this.TsmiDisplayEventAny_Click);
            // 
            // tsmiDisplayEventAnalysis
            // 
            this.tsmiDisplayEventAnalysis.Name = "tsmiDisplayEventAnalysis";
            resources.ApplyResources(this.tsmiDisplayEventAnalysis, "tsmiDisplayEventAnalysis");
            this.tsmiDisplayEventAnalysis.Click += new System.EventHandler(this.TsmiDisplayEventAnalysis_Click);
            // 
            // tsmiLang
            // 
            this.tsmiLang.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiLangJapan,
            this.tsmiLangEnglish,
            this.tsmiLangAuto});
            this.tsmiLang.Name = "tsmiLang";
            resources.ApplyResources(this.tsmiLang, "tsmiLang");
            this.tsmiLang.DropDownOpened += new System.EventHandler(this.TsmiLang_DropDownOpened);
            // 
            // tsmiLangJapan
            // 
            this.tsmiLangJapan.Name = "tsmiLangJapan";
            resources.ApplyResources(this.tsmiLangJapan, "tsmiLangJapan");
            this.tsmiLangJapan.Click += new System.EventHandler(this.TsmiLang_Click);
            // 
            // tsmiLangEnglish
            // 
            this.tsmiLangEnglish.Name = "tsmiLangEnglish";
            resources.ApplyResources(this.tsmiLangEnglish, "tsmiLangEnglish");
            this.tsmiLangEnglish.Click += new System.EventHandler(this.TsmiLang_Click);
            // 
            // tsmiLangAuto
            // 
            this.tsmiLangAuto.Name = "tsmiLangAuto";
            resources.ApplyResources(this.tsmiLangAuto, "tsmiLangAuto");
            this.tsmiLangAuto.Click += new System.EventHandler(this.TsmiLang_Click);
            // 
            // tsmiInfo
            // 
            this.tsmiInfo.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiInfoVersion});
            this.tsmiInfo.Name = "tsmiInfo";
            resources.ApplyResources(this.tsmiInfo, "tsmiInfo");
            // 
            // tsmiInfoVersion
            // 
            this.tsmiInfoVersion.Name = "tsmiInfoVersion";
            resources.ApplyResources(this.tsmiInfoVersion, "tsmiInfoVersion");
            this.tsmiInfoVersion.Click += new System.EventHandler(this.TsmiInfoVersion_Click);
            // 
            // dockPanel
            // 
            resources.ApplyResources(this.dockPanel, "dockPanel");
            this.dockPanel.DockLeftPortion = 0.12D;
            this.dockPanel.DockRightPortion = 0.12D;
            this.dockPanel.DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.DockingWindow;
            this.dockPanel.Name = "dockPanel";
            this.dockPanel.Theme = new DockPanelTheme.PlainTheme();
            // 
            // stsBar
            // 
            this.stsBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripStatusLabel1,
            this.tsslTraceCursor,
            this.tsslCursorA,
            this.tsslCursorB});
            resources.ApplyResources(this.stsBar, "stsBar");
            this.stsBar.Name = "stsBar";
            // 
            // toolStripStatusLabel1
            // 
            this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            resources.ApplyResources(this.toolStripStatusLabel1, "toolStripStatusLabel1");
            this.toolStripStatusLabel1.Spring = true;
            // 
            // tsslTraceCursor
            // 
            this.tsslTraceCursor.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.TRACE_CURSOR_18X;
            resources.ApplyResources(this.tsslTraceCursor, "tsslTraceCursor");
            this.tsslTraceCursor.Name = "tsslTraceCursor";
            this.tsslTraceCursor.Tag = "T";
            // 
            // tsslCursorA
            // 
            this.tsslCursorA.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.A_X_AXIS_CURSOR_18X;
            this.tsslCursorA.Name = "tsslCursorA";
            resources.ApplyResources(this.tsslCursorA, "tsslCursorA");
            this.tsslCursorA.Tag = "A";
            // 
            // tsslCursorB
            // 
            this.tsslCursorB.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.B_X_AXIS_CURSOR_18X;
            this.tsslCursorB.Name = "tsslCursorB";
            resources.ApplyResources(this.tsslCursorB, "tsslCursorB");
            this.tsslCursorB.Tag = "B";
            // 
            // FormMain
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.dockPanel);
            this.Controls.Add(this.stsBar);
            this.Controls.Add(this.msMain);
            this.Name = "FormMain";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormMain_FormClosing);
            this.Load += new System.EventHandler(this.FormMain_Load);
            this.msMain.ResumeLayout(false);
            this.msMain.PerformLayout();
            this.stsBar.ResumeLayout(false);
            this.stsBar.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        private System.Windows.Forms.ToolStripMenuItem FileMenuItem;
        private System.Windows.Forms.ToolStripMenuItem DisplayMenuItem;
        private System.Windows.Forms.ToolStripMenuItem LanguageMenuItem;
        private System.Windows.Forms.ToolStripMenuItem InfoMenuItem;
        private System.Windows.Forms.MenuStrip msMain;
        private System.Windows.Forms.ToolStripMenuItem tsmiFile;
        private System.Windows.Forms.ToolStripMenuItem tsmiFileSave;
        private System.Windows.Forms.ToolStripMenuItem tsmiFileEnd;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplay;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayWindow;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayCursor;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayEvent;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayWave;
        private System.Windows.Forms.ToolStripMenuItem tsmiLang;
        private System.Windows.Forms.ToolStripMenuItem tsmiLangJapan;
        private System.Windows.Forms.ToolStripMenuItem tsmiLangEnglish;
        private System.Windows.Forms.ToolStripMenuItem tsmiLangAuto;
        private System.Windows.Forms.ToolStripMenuItem tsmiInfo;
        private System.Windows.Forms.ToolStripMenuItem tsmiInfoVersion;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayWindowChannel;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayWindowList;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayWindowStatusBar;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayCursor_AB;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayHCursor_AB;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayEventAny;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayEventAnalysis;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayWaveHighlight;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayWaveHighlightON;
        private System.Windows.Forms.ToolStripMenuItem tsmiDisplayWaveHighlightOFF;
        private WaveStatusBar stsBar;
        private WeifenLuo.WinFormsUI.Docking.DockPanel dockPanel;
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel1;
        private System.Windows.Forms.ToolStripStatusLabel tsslTraceCursor;
        private System.Windows.Forms.ToolStripStatusLabel tsslCursorA;
        private System.Windows.Forms.ToolStripStatusLabel tsslCursorB;
        private System.Windows.Forms.ToolStripMenuItem tsmiLayoutWaveDevide;
        private System.Windows.Forms.ToolStripMenuItem tsmiLayoutWaveDevide_1;
        private System.Windows.Forms.ToolStripMenuItem tsmiLayoutWaveDevide_2;
        private System.Windows.Forms.ToolStripMenuItem tsmiLayoutWaveDevide_4;
        private System.Windows.Forms.ToolStripMenuItem tsmiLayoutWaveDevide_8;
        private System.Windows.Forms.ToolStripMenuItem tsmiCreateReport;
    }
}
