using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    partial class FormSubWave
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;


        /// <summary>
        /// 使用されているリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSubWave));
            this.lblTitle = new System.Windows.Forms.Label();
            this.tbxTitle = new System.Windows.Forms.TextBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.btnAllDisplay = new System.Windows.Forms.Button();
            this.btnPositionMove = new System.Windows.Forms.Button();
            this.btnMoveMode = new System.Windows.Forms.Button();
            this.panel4 = new System.Windows.Forms.Panel();
            this.btnTimeAxis = new System.Windows.Forms.Button();
            this.btnValueAxis = new System.Windows.Forms.Button();
            this.cmsTimeAxis = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmTimeAxisAbsolute = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmTimeAxisRelative = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmTimeAxisAuto = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmTimeAxisUnit = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmTimeAxisPoint = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsChannelAxis = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmChannelAxis = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmAllChannelAxis = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmChannelAxisEffectiveDigit = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmChannelAxisExponent = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmAllChannelAxisEffectiveDigit = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmAllChannelAxisExponent = new System.Windows.Forms.ToolStripMenuItem();
            this.panel5 = new System.Windows.Forms.Panel();
            this.btnSetDisplay = new System.Windows.Forms.Button();
            this.btnOutputCSV = new System.Windows.Forms.Button();
            this.btnOutputWaveScreen = new System.Windows.Forms.Button();
            this.btnPowerCalc = new System.Windows.Forms.Button();
            this.cmsWindowDivide = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiWindow1 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWindow2 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWindow4 = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiWindow8 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.btnHarmonicsGraph = new System.Windows.Forms.Button();
            this.btnHarmonicsWave = new System.Windows.Forms.Button();
            this.btnHarmonicsSetting = new System.Windows.Forms.Button();
            this.bmcCursor = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonMenuControl();
            this.bmcWindowDiv = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonMenuControl();
            this.bmcWindow = new BRILAVEL.GENNECT.One.TimeSeries.View.ButtonMenuControl();
            this.wavePlotSplitPanel = new BRILAVEL.GENNECT.One.TimeSeries.View.WavePlotSplitPanel();
            this.cmsTimeAxis.SuspendLayout();
            this.cmsChannelAxis.SuspendLayout();
            this.cmsWindowDivide.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblTitle
            // 
            resources.ApplyResources(this.lblTitle, "lblTitle");
            this.lblTitle.Name = "lblTitle";
            // 
            // tbxTitle
            // 
            resources.ApplyResources(this.tbxTitle, "tbxTitle");
            this.tbxTitle.Name = "tbxTitle";
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel1.Name = "panel1";
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel2.Name = "panel2";
            // 
            // panel3
            // 
            this.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.panel3, "panel3");
            this.panel3.Name = "panel3";
            // 
            // btnAllDisplay
            // 
            this.btnAllDisplay.BackColor = System.Drawing.Color.Transparent;
            this.btnAllDisplay.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnAllDisplay, "btnAllDisplay");
            this.btnAllDisplay.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.ENTIRE_WAVE_FITTING;
            this.btnAllDisplay.Name = "btnAllDisplay";
            this.toolTip.SetToolTip(this.btnAllDisplay, resources.GetString("btnAllDisplay.ToolTip"));
            this.btnAllDisplay.UseVisualStyleBackColor = false;
            this.btnAllDisplay.Click += new System.EventHandler(this.BtnAllDisplay_Click);
            // 
            // btnPositionMove
            // 
            this.btnPositionMove.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnPositionMove, "btnPositionMove");
            this.btnPositionMove.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.WAVE_POSITIONING;
            this.btnPositionMove.Name = "btnPositionMove";
            this.toolTip.SetToolTip(this.btnPositionMove, resources.GetString("btnPositionMove.ToolTip"));
            this.btnPositionMove.UseVisualStyleBackColor = true;
            this.btnPositionMove.Click += new System.EventHandler(this.BtnPositionMove_Click);
            // 
            // btnMoveMode
            // 
            this.btnMoveMode.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnMoveMode, "btnMoveMode");
            this.btnMoveMode.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.PANNING_DISABLE_28X;
            this.btnMoveMode.Name = "btnMoveMode";
            this.toolTip.SetToolTip(this.btnMoveMode, resources.GetString("btnMoveMode.ToolTip"));
            this.btnMoveMode.UseVisualStyleBackColor = true;
            this.btnMoveMode.Click += new System.EventHandler(this.BtnMoveMode_Click);
            // 
            // panel4
            // 
            this.panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.panel4, "panel4");
            this.panel4.Name = "panel4";
            // 
            // btnTimeAxis
            // 
            this.btnTimeAxis.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnTimeAxis, "btnTimeAxis");
            this.btnTimeAxis.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.X_AXIS_SETTING;
            this.btnTimeAxis.Name = "btnTimeAxis";
            this.toolTip.SetToolTip(this.btnTimeAxis, resources.GetString("btnTimeAxis.ToolTip"));
            this.btnTimeAxis.UseVisualStyleBackColor = true;
            this.btnTimeAxis.Click += new System.EventHandler(this.TimeAxis_Click);
            // 
            // btnValueAxis
            // 
            this.btnValueAxis.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnValueAxis, "btnValueAxis");
            this.btnValueAxis.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.Y_AXIS_SETTING;
            this.btnValueAxis.Name = "btnValueAxis";
            this.toolTip.SetToolTip(this.btnValueAxis, resources.GetString("btnValueAxis.ToolTip"));
            this.btnValueAxis.UseVisualStyleBackColor = true;
            this.btnValueAxis.Click += new System.EventHandler(this.ValueAxis_Click);
            // 
            // cmsTimeAxis
            // 
            this.cmsTimeAxis.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmTimeAxisAbsolute,
            this.tsmTimeAxisRelative});
            this.cmsTimeAxis.Name = "cmsTimeAxis";
            resources.ApplyResources(this.cmsTimeAxis, "cmsTimeAxis");
            this.cmsTimeAxis.Opening += new System.ComponentModel.CancelEventHandler(this.CmsTimeAxis_Opening);
            // 
            // tsmTimeAxisAbsolute
            // 
            this.tsmTimeAxisAbsolute.Name = "tsmTimeAxisAbsolute";
            resources.ApplyResources(this.tsmTimeAxisAbsolute, "tsmTimeAxisAbsolute");
            this.tsmTimeAxisAbsolute.Click += new System.EventHandler(this.TsmTimeAxisAbsolute_Click);
            // 
            // tsmTimeAxisRelative
            // 
            this.tsmTimeAxisRelative.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmTimeAxisAuto,
            this.tsmTimeAxisUnit,
            this.tsmTimeAxisPoint});
            this.tsmTimeAxisRelative.Name = "tsmTimeAxisRelative";
            resources.ApplyResources(this.tsmTimeAxisRelative, "tsmTimeAxisRelative");
            this.tsmTimeAxisRelative.DropDownOpened += new System.EventHandler(this.TsmTimeAxisRelative_DropDownOpened);
            this.tsmTimeAxisRelative.Click += new System.EventHandler(this.TsmTimeAxisRelative_Click);
            // 
            // tsmTimeAxisAuto
            // 
            this.tsmTimeAxisAuto.Name = "tsmTimeAxisAuto";
            resources.ApplyResources(this.tsmTimeAxisAuto, "tsmTimeAxisAuto");
            this.tsmTimeAxisAuto.Click += new System.EventHandler(this.TsmTimeAxisAuto_Click);
            // 
            // tsmTimeAxisUnit
            // 
            this.tsmTimeAxisUnit.Name = "tsmTimeAxisUnit";
            resources.ApplyResources(this.tsmTimeAxisUnit, "tsmTimeAxisUnit");
            this.tsmTimeAxisUnit.Click += new System.EventHandler(this.TsmTimeAxisAuto_Click);
            // 
            // tsmTimeAxisPoint
            // 
            this.tsmTimeAxisPoint.Name = "tsmTimeAxisPoint";
            resources.ApplyResources(this.tsmTimeAxisPoint, "tsmTimeAxisPoint");
            this.tsmTimeAxisPoint.Click += new System.EventHandler(this.TsmTimeAxisAuto_Click);
            // 
            // cmsChannelAxis
            // 
            this.cmsChannelAxis.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmChannelAxis,
            this.tsmAllChannelAxis});
            this.cmsChannelAxis.Name = "cmsChannelAxis";
            resources.ApplyResources(this.cmsChannelAxis, "cmsChannelAxis");
            this.cmsChannelAxis.Opening += new System.ComponentModel.CancelEventHandler(this.CmsChannelAxis_Opening);
            // 
            // tsmChannelAxis
            // 
            this.tsmChannelAxis.Name = "tsmChannelAxis";
            resources.ApplyResources(this.tsmChannelAxis, "tsmChannelAxis");
            this.tsmChannelAxis.DropDownOpened += new System.EventHandler(this.TsmChannelAxis_DropDownOpened);
            this.tsmChannelAxis.Click += new System.EventHandler(this.TsmChannelAxis_Click);
            // 
            // tsmAllChannelAxis
            // 
            this.tsmAllChannelAxis.Name = "tsmAllChannelAxis";
            resources.ApplyResources(this.tsmAllChannelAxis, "tsmAllChannelAxis");
            this.tsmAllChannelAxis.DropDownOpened += new System.EventHandler(this.TsmChannelAxis_DropDownOpened);
            this.tsmAllChannelAxis.Click += new System.EventHandler(this.TsmAllChannelAxis_Click);
            // 
            // tsmChannelAxisEffectiveDigit
            // 
            this.tsmChannelAxisEffectiveDigit.Name = "tsmChannelAxisEffectiveDigit";
            resources.ApplyResources(this.tsmChannelAxisEffectiveDigit, "tsmChannelAxisEffectiveDigit");
            // 
            // tsmChannelAxisExponent
            // 
            this.tsmChannelAxisExponent.Name = "tsmChannelAxisExponent";
            resources.ApplyResources(this.tsmChannelAxisExponent, "tsmChannelAxisExponent");
            // 
            // tsmAllChannelAxisEffectiveDigit
            // 
            this.tsmAllChannelAxisEffectiveDigit.Name = "tsmAllChannelAxisEffectiveDigit";
            resources.ApplyResources(this.tsmAllChannelAxisEffectiveDigit, "tsmAllChannelAxisEffectiveDigit");
            // 
            // tsmAllChannelAxisExponent
            // 
            this.tsmAllChannelAxisExponent.Name = "tsmAllChannelAxisExponent";
            resources.ApplyResources(this.tsmAllChannelAxisExponent, "tsmAllChannelAxisExponent");
            // 
            // panel5
            // 
            this.panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.panel5, "panel5");
            this.panel5.Name = "panel5";
            // 
            // btnSetDisplay
            // 
            this.btnSetDisplay.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnSetDisplay, "btnSetDisplay");
            this.btnSetDisplay.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.DISPLAY_SETTING;
            this.btnSetDisplay.Name = "btnSetDisplay";
            this.toolTip.SetToolTip(this.btnSetDisplay, resources.GetString("btnSetDisplay.ToolTip"));
            this.btnSetDisplay.UseVisualStyleBackColor = true;
            // 
            // btnOutputCSV
            // 
            this.btnOutputCSV.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnOutputCSV, "btnOutputCSV");
            this.btnOutputCSV.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.CSV_OUTPUT;
            this.btnOutputCSV.Name = "btnOutputCSV";
            this.toolTip.SetToolTip(this.btnOutputCSV, resources.GetString("btnOutputCSV.ToolTip"));
            this.btnOutputCSV.UseVisualStyleBackColor = true;
            this.btnOutputCSV.Click += new System.EventHandler(this.BtnOutputCSV_Click);
            // 
            // btnOutputWaveScreen
            // 
            this.btnOutputWaveScreen.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnOutputWaveScreen, "btnOutputWaveScreen");
            this.btnOutputWaveScreen.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.WAVE_PICTURE_OUTPUT;
            this.btnOutputWaveScreen.Name = "btnOutputWaveScreen";
            this.toolTip.SetToolTip(this.btnOutputWaveScreen, resources.GetString("btnOutputWaveScreen.ToolTip"));
            this.btnOutputWaveScreen.UseVisualStyleBackColor = true;
            this.btnOutputWaveScreen.Click += new System.EventHandler(this.BtnOutputWaveScreen_Click);
            // 
            // btnPowerCalc
            // 
            this.btnPowerCalc.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnPowerCalc, "btnPowerCalc");
            this.btnPowerCalc.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.POWER_CALC;
            this.btnPowerCalc.Name = "btnPowerCalc";
            this.toolTip.SetToolTip(this.btnPowerCalc, resources.GetString("btnPowerCalc.ToolTip"));
            this.btnPowerCalc.UseVisualStyleBackColor = true;
            this.btnPowerCalc.Click += new System.EventHandler(this.BtnPowerCalc_Click);
            // 
            // cmsWindowDivide
            // 
            this.cmsWindowDivide.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiWindow1,
            this.tsmiWindow2,
            this.tsmiWindow4,
            this.tsmiWindow8});
            this.cmsWindowDivide.Name = "cmsWindowDivide";
            resources.ApplyResources(this.cmsWindowDivide, "cmsWindowDivide");
            // 
            // tsmiWindow1
            // 
            this.tsmiWindow1.Name = "tsmiWindow1";
            resources.ApplyResources(this.tsmiWindow1, "tsmiWindow1");
            this.tsmiWindow1.Tag = "1";
            // 
            // tsmiWindow2
            // 
            this.tsmiWindow2.Name = "tsmiWindow2";
            resources.ApplyResources(this.tsmiWindow2, "tsmiWindow2");
            this.tsmiWindow2.Tag = "2";
            // 
            // tsmiWindow4
            // 
            this.tsmiWindow4.Name = "tsmiWindow4";
            resources.ApplyResources(this.tsmiWindow4, "tsmiWindow4");
            this.tsmiWindow4.Tag = "4";
            // 
            // tsmiWindow8
            // 
            this.tsmiWindow8.Name = "tsmiWindow8";
            resources.ApplyResources(this.tsmiWindow8, "tsmiWindow8");
            this.tsmiWindow8.Tag = "8";
            // 
            // toolTip
            // 
            this.toolTip.ShowAlways = true;
            // 
            // btnHarmonicsGraph
            // 
            this.btnHarmonicsGraph.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnHarmonicsGraph, "btnHarmonicsGraph");
            this.btnHarmonicsGraph.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.PW336x_Harm;
            this.btnHarmonicsGraph.Name = "btnHarmonicsGraph";
            this.toolTip.SetToolTip(this.btnHarmonicsGraph, resources.GetString("btnHarmonicsGraph.ToolTip"));
            this.btnHarmonicsGraph.UseVisualStyleBackColor = true;
            // 
            // btnHarmonicsWave
            // 
            this.btnHarmonicsWave.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnHarmonicsWave, "btnHarmonicsWave");
            this.btnHarmonicsWave.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.PW336x_Wave;
            this.btnHarmonicsWave.Name = "btnHarmonicsWave";
            this.toolTip.SetToolTip(this.btnHarmonicsWave, resources.GetString("btnHarmonicsWave.ToolTip"));
            this.btnHarmonicsWave.UseVisualStyleBackColor = true;
            // 
            // btnHarmonicsSetting
            // 
            this.btnHarmonicsSetting.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.btnHarmonicsSetting, "btnHarmonicsSetting");
            this.btnHarmonicsSetting.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.PW336x_Setting;
            this.btnHarmonicsSetting.Name = "btnHarmonicsSetting";
            this.toolTip.SetToolTip(this.btnHarmonicsSetting, resources.GetString("btnHarmonicsSetting.ToolTip"));
            this.btnHarmonicsSetting.UseVisualStyleBackColor = true;
            // 
            // bmcCursor
            // 
            resources.ApplyResources(this.bmcCursor, "bmcCursor");
            this.bmcCursor.Name = "bmcCursor";
            this.bmcCursor.SelectIndex = -1;
            // 
            // bmcWindowDiv
            // 
            this.bmcWindowDiv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.bmcWindowDiv, "bmcWindowDiv");
            this.bmcWindowDiv.Name = "bmcWindowDiv";
            this.bmcWindowDiv.SelectIndex = -1;
            // 
            // bmcWindow
            // 
            this.bmcWindow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.bmcWindow, "bmcWindow");
            this.bmcWindow.Name = "bmcWindow";
            this.bmcWindow.SelectIndex = -1;
            // 
            // wavePlotSplitPanel
            // 
            resources.ApplyResources(this.wavePlotSplitPanel, "wavePlotSplitPanel");
            this.wavePlotSplitPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.wavePlotSplitPanel.Name = "wavePlotSplitPanel";
            this.wavePlotSplitPanel.SelectPanel = -1;
            this.wavePlotSplitPanel.SplitNum = 1;
            // 
            // FormSubWave
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnHarmonicsSetting);
            this.Controls.Add(this.btnHarmonicsWave);
            this.Controls.Add(this.btnHarmonicsGraph);
            this.Controls.Add(this.bmcCursor);
            this.Controls.Add(this.bmcWindowDiv);
            this.Controls.Add(this.bmcWindow);
            this.Controls.Add(this.wavePlotSplitPanel);
            this.Controls.Add(this.btnValueAxis);
            this.Controls.Add(this.btnOutputWaveScreen);
            this.Controls.Add(this.btnOutputCSV);
            this.Controls.Add(this.btnPowerCalc);
            this.Controls.Add(this.btnSetDisplay);
            this.Controls.Add(this.btnTimeAxis);
            this.Controls.Add(this.btnMoveMode);
            this.Controls.Add(this.btnPositionMove);
            this.Controls.Add(this.btnAllDisplay);
            this.Controls.Add(this.panel5);
            this.Controls.Add(this.panel4);
            this.Controls.Add(this.panel3);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.tbxTitle);
            this.Controls.Add(this.lblTitle);
            this.Name = "FormSubWave";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FormSubWave_FormClosed);
            this.Load += new System.EventHandler(this.FormSubWave_Load);
            this.cmsTimeAxis.ResumeLayout(false);
            this.cmsChannelAxis.ResumeLayout(false);
            this.cmsWindowDivide.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.TextBox tbxTitle;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Button btnAllDisplay;
        private System.Windows.Forms.Button btnPositionMove;
        private System.Windows.Forms.Button btnMoveMode;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Button btnTimeAxis;
        private System.Windows.Forms.Button btnValueAxis;
        private System.Windows.Forms.ContextMenuStrip cmsTimeAxis;
        private System.Windows.Forms.ToolStripMenuItem tsmTimeAxisAbsolute;
        private System.Windows.Forms.ToolStripMenuItem tsmTimeAxisRelative;
        private System.Windows.Forms.ToolStripMenuItem tsmTimeAxisAuto;
        private System.Windows.Forms.ToolStripMenuItem tsmTimeAxisUnit;
        private System.Windows.Forms.ToolStripMenuItem tsmTimeAxisPoint;
        private System.Windows.Forms.ContextMenuStrip cmsChannelAxis;
        private System.Windows.Forms.ToolStripMenuItem tsmChannelAxis;
        private System.Windows.Forms.ToolStripMenuItem tsmChannelAxisEffectiveDigit;
        private System.Windows.Forms.ToolStripMenuItem tsmChannelAxisExponent;
        private System.Windows.Forms.ToolStripMenuItem tsmAllChannelAxis;
        private System.Windows.Forms.ToolStripMenuItem tsmAllChannelAxisEffectiveDigit;
        private System.Windows.Forms.ToolStripMenuItem tsmAllChannelAxisExponent;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.Button btnSetDisplay;
        private System.Windows.Forms.Button btnOutputCSV;
        private System.Windows.Forms.Button btnOutputWaveScreen;
        private System.Windows.Forms.Button btnPowerCalc;
        private WavePlotSplitPanel wavePlotSplitPanel;
        private ButtonMenuControl bmcWindow;
        private ButtonMenuControl bmcCursor;
        private ButtonMenuControl bmcWindowDiv;
        private System.Windows.Forms.ContextMenuStrip cmsWindowDivide;
        private System.Windows.Forms.ToolStripMenuItem tsmiWindow1;
        private System.Windows.Forms.ToolStripMenuItem tsmiWindow2;
        private System.Windows.Forms.ToolStripMenuItem tsmiWindow4;
        private System.Windows.Forms.ToolStripMenuItem tsmiWindow8;
        private System.Windows.Forms.ToolTip toolTip;
        private System.Windows.Forms.Button btnHarmonicsGraph;
        private System.Windows.Forms.Button btnHarmonicsWave;
        private System.Windows.Forms.Button btnHarmonicsSetting;
    }
}
