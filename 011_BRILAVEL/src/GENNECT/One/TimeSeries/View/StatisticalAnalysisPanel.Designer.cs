namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	partial class StatisticalAnalysisPanel
	{
		/// <summary> 
		/// 必要なデザイナ変数です。
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary> 
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージ リソースが破棄される場合は true、破棄されない場合は false です。</param>
		protected override void Dispose( bool disposing )
		{
			if( disposing && (components != null) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region コンポーネント デザイナによって生成されたコード

		/// <summary> 
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を 
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StatisticalAnalysisPanel));
            this.grpAnalysisRange = new System.Windows.Forms.GroupBox();
            this.chkAnalysisRange = new System.Windows.Forms.CheckBox();
            this.cmbAnalysisRange = new System.Windows.Forms.ComboBox();
            this.lblAnalysisRange = new System.Windows.Forms.Label();
            this.grpAnalysisType = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.chkAnalysisType1 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType2 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType3 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType4 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType5 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType6 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType7 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType8 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType9 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType10 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType11 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType12 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType13 = new System.Windows.Forms.CheckBox();
            this.chkAnalysisType14 = new System.Windows.Forms.CheckBox();
            this.grpThreshold = new System.Windows.Forms.GroupBox();
            this.numThreshold = new BRILAVEL.GENNECT.One.TimeSeries.Panels.View.UnitValueControl();
            this.picHelp = new System.Windows.Forms.PictureBox();
            this.chkNoiseFilter = new System.Windows.Forms.CheckBox();
            this.lblThreshold = new System.Windows.Forms.Label();
            this.lblChannel = new System.Windows.Forms.Label();
            this.cmbChannel = new System.Windows.Forms.ComboBox();
            this.btnRunStatisticalAnalysis = new System.Windows.Forms.Button();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.grpAnalysisRange.SuspendLayout();
            this.grpAnalysisType.SuspendLayout();
            this.tableLayoutPanel.SuspendLayout();
            this.grpThreshold.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picHelp)).BeginInit();
            this.SuspendLayout();
            // 
            // grpAnalysisRange
            // 
            resources.ApplyResources(this.grpAnalysisRange, "grpAnalysisRange");
            this.grpAnalysisRange.Controls.Add(this.chkAnalysisRange);
            this.grpAnalysisRange.Controls.Add(this.cmbAnalysisRange);
            this.grpAnalysisRange.Controls.Add(this.lblAnalysisRange);
            this.grpAnalysisRange.Name = "grpAnalysisRange";
            this.grpAnalysisRange.TabStop = false;
            this.toolTip.SetToolTip(this.grpAnalysisRange, resources.GetString("grpAnalysisRange.ToolTip"));
            // 
            // chkAnalysisRange
            // 
            resources.ApplyResources(this.chkAnalysisRange, "chkAnalysisRange");
            this.chkAnalysisRange.Name = "chkAnalysisRange";
            this.toolTip.SetToolTip(this.chkAnalysisRange, resources.GetString("chkAnalysisRange.ToolTip"));
            this.chkAnalysisRange.UseVisualStyleBackColor = true;
            // 
            // cmbAnalysisRange
            // 
            resources.ApplyResources(this.cmbAnalysisRange, "cmbAnalysisRange");
            this.cmbAnalysisRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbAnalysisRange.FormattingEnabled = true;
            this.cmbAnalysisRange.Items.AddRange(new object[] {
            resources.GetString("cmbAnalysisRange.Items"),
            resources.GetString("cmbAnalysisRange.Items1")});
            this.cmbAnalysisRange.Name = "cmbAnalysisRange";
            this.toolTip.SetToolTip(this.cmbAnalysisRange, resources.GetString("cmbAnalysisRange.ToolTip"));
            this.cmbAnalysisRange.SelectedIndexChanged += new System.EventHandler(this.CmbAnalysisRange_SelectedIndexChanged);
            // 
            // lblAnalysisRange
            // 
            resources.ApplyResources(this.lblAnalysisRange, "lblAnalysisRange");
            this.lblAnalysisRange.Name = "lblAnalysisRange";
            this.toolTip.SetToolTip(this.lblAnalysisRange, resources.GetString("lblAnalysisRange.ToolTip"));
            // 
            // grpAnalysisType
            // 
            resources.ApplyResources(this.grpAnalysisType, "grpAnalysisType");
            this.grpAnalysisType.Controls.Add(this.tableLayoutPanel);
            this.grpAnalysisType.Name = "grpAnalysisType";
            this.grpAnalysisType.TabStop = false;
            this.toolTip.SetToolTip(this.grpAnalysisType, resources.GetString("grpAnalysisType.ToolTip"));
            // 
            // tableLayoutPanel
            // 
            resources.ApplyResources(this.tableLayoutPanel, "tableLayoutPanel");
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType1, 0, 0);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType2, 1, 0);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType3, 2, 0);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType4, 0, 1);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType5, 1, 1);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType6, 2, 1);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType7, 0, 2);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType8, 1, 2);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType9, 2, 2);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType10, 0, 3);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType11, 1, 3);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType12, 2, 3);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType13, 0, 4);
            this.tableLayoutPanel.Controls.Add(this.chkAnalysisType14, 1, 4);
            this.tableLayoutPanel.Name = "tableLayoutPanel";
            this.toolTip.SetToolTip(this.tableLayoutPanel, resources.GetString("tableLayoutPanel.ToolTip"));
            // 
            // chkAnalysisType1
            // 
            resources.ApplyResources(this.chkAnalysisType1, "chkAnalysisType1");
            this.chkAnalysisType1.Name = "chkAnalysisType1";
            this.chkAnalysisType1.Tag = "0";
            this.toolTip.SetToolTip(this.chkAnalysisType1, resources.GetString("chkAnalysisType1.ToolTip"));
            this.chkAnalysisType1.UseVisualStyleBackColor = true;
            this.chkAnalysisType1.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType2
            // 
            resources.ApplyResources(this.chkAnalysisType2, "chkAnalysisType2");
            this.chkAnalysisType2.Name = "chkAnalysisType2";
            this.chkAnalysisType2.Tag = "1";
            this.toolTip.SetToolTip(this.chkAnalysisType2, resources.GetString("chkAnalysisType2.ToolTip"));
            this.chkAnalysisType2.UseVisualStyleBackColor = true;
            this.chkAnalysisType2.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType3
            // 
            resources.ApplyResources(this.chkAnalysisType3, "chkAnalysisType3");
            this.chkAnalysisType3.Name = "chkAnalysisType3";
            this.chkAnalysisType3.Tag = "2";
            this.toolTip.SetToolTip(this.chkAnalysisType3, resources.GetString("chkAnalysisType3.ToolTip"));
            this.chkAnalysisType3.UseVisualStyleBackColor = true;
            this.chkAnalysisType3.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType4
            // 
            resources.ApplyResources(this.chkAnalysisType4, "chkAnalysisType4");
            this.chkAnalysisType4.Name = "chkAnalysisType4";
            this.chkAnalysisType4.Tag = "3";
            this.toolTip.SetToolTip(this.chkAnalysisType4, resources.GetString("chkAnalysisType4.ToolTip"));
            this.chkAnalysisType4.UseVisualStyleBackColor = true;
            this.chkAnalysisType4.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType5
            // 
            resources.ApplyResources(this.chkAnalysisType5, "chkAnalysisType5");
            this.chkAnalysisType5.Name = "chkAnalysisType5";
            this.chkAnalysisType5.Tag = "4";
            this.toolTip.SetToolTip(this.chkAnalysisType5, resources.GetString("chkAnalysisType5.ToolTip"));
            this.chkAnalysisType5.UseVisualStyleBackColor = true;
            this.chkAnalysisType5.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType6
            // 
            resources.ApplyResources(this.chkAnalysisType6, "chkAnalysisType6");
            this.chkAnalysisType6.Name = "chkAnalysisType6";
            this.chkAnalysisType6.Tag = "5";
            this.toolTip.SetToolTip(this.chkAnalysisType6, resources.GetString("chkAnalysisType6.ToolTip"));
            this.chkAnalysisType6.UseVisualStyleBackColor = true;
            this.chkAnalysisType6.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType7
            // 
            resources.ApplyResources(this.chkAnalysisType7, "chkAnalysisType7");
            this.chkAnalysisType7.Name = "chkAnalysisType7";
            this.chkAnalysisType7.Tag = "6";
            this.toolTip.SetToolTip(this.chkAnalysisType7, resources.GetString("chkAnalysisType7.ToolTip"));
            this.chkAnalysisType7.UseVisualStyleBackColor = true;
            this.chkAnalysisType7.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType8
            // 
            resources.ApplyResources(this.chkAnalysisType8, "chkAnalysisType8");
            this.chkAnalysisType8.Name = "chkAnalysisType8";
            this.chkAnalysisType8.Tag = "7";
            this.toolTip.SetToolTip(this.chkAnalysisType8, resources.GetString("chkAnalysisType8.ToolTip"));
            this.chkAnalysisType8.UseVisualStyleBackColor = true;
            this.chkAnalysisType8.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType9
            // 
            resources.ApplyResources(this.chkAnalysisType9, "chkAnalysisType9");
            this.chkAnalysisType9.Name = "chkAnalysisType9";
            this.chkAnalysisType9.Tag = "8";
            this.toolTip.SetToolTip(this.chkAnalysisType9, resources.GetString("chkAnalysisType9.ToolTip"));
            this.chkAnalysisType9.UseVisualStyleBackColor = true;
            this.chkAnalysisType9.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType10
            // 
            resources.ApplyResources(this.chkAnalysisType10, "chkAnalysisType10");
            this.chkAnalysisType10.Name = "chkAnalysisType10";
            this.chkAnalysisType10.Tag = "9";
            this.toolTip.SetToolTip(this.chkAnalysisType10, resources.GetString("chkAnalysisType10.ToolTip"));
            this.chkAnalysisType10.UseVisualStyleBackColor = true;
            this.chkAnalysisType10.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType11
            // 
            resources.ApplyResources(this.chkAnalysisType11, "chkAnalysisType11");
            this.chkAnalysisType11.Name = "chkAnalysisType11";
            this.chkAnalysisType11.Tag = "10";
            this.toolTip.SetToolTip(this.chkAnalysisType11, resources.GetString("chkAnalysisType11.ToolTip"));
            this.chkAnalysisType11.UseVisualStyleBackColor = true;
            this.chkAnalysisType11.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType12
            // 
            resources.ApplyResources(this.chkAnalysisType12, "chkAnalysisType12");
            this.chkAnalysisType12.Name = "chkAnalysisType12";
            this.chkAnalysisType12.Tag = "11";
            this.toolTip.SetToolTip(this.chkAnalysisType12, resources.GetString("chkAnalysisType12.ToolTip"));
            this.chkAnalysisType12.UseVisualStyleBackColor = true;
            this.chkAnalysisType12.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType13
            // 
            resources.ApplyResources(this.chkAnalysisType13, "chkAnalysisType13");
            this.chkAnalysisType13.Name = "chkAnalysisType13";
            this.chkAnalysisType13.Tag = "12";
            this.toolTip.SetToolTip(this.chkAnalysisType13, resources.GetString("chkAnalysisType13.ToolTip"));
            this.chkAnalysisType13.UseVisualStyleBackColor = true;
            this.chkAnalysisType13.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // chkAnalysisType14
            // 
            resources.ApplyResources(this.chkAnalysisType14, "chkAnalysisType14");
            this.chkAnalysisType14.Name = "chkAnalysisType14";
            this.chkAnalysisType14.Tag = "13";
            this.toolTip.SetToolTip(this.chkAnalysisType14, resources.GetString("chkAnalysisType14.ToolTip"));
            this.chkAnalysisType14.UseVisualStyleBackColor = true;
            this.chkAnalysisType14.Click += new System.EventHandler(this.ChkAnalysisType_Click);
            // 
            // grpThreshold
            // 
            resources.ApplyResources(this.grpThreshold, "grpThreshold");
            this.grpThreshold.Controls.Add(this.numThreshold);
            this.grpThreshold.Controls.Add(this.picHelp);
            this.grpThreshold.Controls.Add(this.chkNoiseFilter);
            this.grpThreshold.Controls.Add(this.lblThreshold);
            this.grpThreshold.Controls.Add(this.lblChannel);
            this.grpThreshold.Controls.Add(this.cmbChannel);
            this.grpThreshold.Name = "grpThreshold";
            this.grpThreshold.TabStop = false;
            this.toolTip.SetToolTip(this.grpThreshold, resources.GetString("grpThreshold.ToolTip"));
            // 
            // numThreshold
            // 
            resources.ApplyResources(this.numThreshold, "numThreshold");
            this.numThreshold.Name = "numThreshold";
            this.toolTip.SetToolTip(this.numThreshold, resources.GetString("numThreshold.ToolTip"));
            this.numThreshold.Value = 0D;
            this.numThreshold.Leave += new System.EventHandler(this.NumThreshold_Leave);
            // 
            // picHelp
            // 
            resources.ApplyResources(this.picHelp, "picHelp");
            this.picHelp.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.HELP;
            this.picHelp.Name = "picHelp";
            this.picHelp.TabStop = false;
            this.toolTip.SetToolTip(this.picHelp, resources.GetString("picHelp.ToolTip"));
            // 
            // chkNoiseFilter
            // 
            resources.ApplyResources(this.chkNoiseFilter, "chkNoiseFilter");
            this.chkNoiseFilter.Name = "chkNoiseFilter";
            this.toolTip.SetToolTip(this.chkNoiseFilter, resources.GetString("chkNoiseFilter.ToolTip"));
            this.chkNoiseFilter.UseVisualStyleBackColor = true;
            // 
            // lblThreshold
            // 
            resources.ApplyResources(this.lblThreshold, "lblThreshold");
            this.lblThreshold.Name = "lblThreshold";
            this.toolTip.SetToolTip(this.lblThreshold, resources.GetString("lblThreshold.ToolTip"));
            // 
            // lblChannel
            // 
            resources.ApplyResources(this.lblChannel, "lblChannel");
            this.lblChannel.Name = "lblChannel";
            this.toolTip.SetToolTip(this.lblChannel, resources.GetString("lblChannel.ToolTip"));
            // 
            // cmbChannel
            // 
            resources.ApplyResources(this.cmbChannel, "cmbChannel");
            this.cmbChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbChannel.FormattingEnabled = true;
            this.cmbChannel.Name = "cmbChannel";
            this.toolTip.SetToolTip(this.cmbChannel, resources.GetString("cmbChannel.ToolTip"));
            // 
            // btnRunStatisticalAnalysis
            // 
            resources.ApplyResources(this.btnRunStatisticalAnalysis, "btnRunStatisticalAnalysis");
            this.btnRunStatisticalAnalysis.Image = global::BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources.STATISTICS_ABLE;
            this.btnRunStatisticalAnalysis.Name = "btnRunStatisticalAnalysis";
            this.toolTip.SetToolTip(this.btnRunStatisticalAnalysis, resources.GetString("btnRunStatisticalAnalysis.ToolTip"));
            this.btnRunStatisticalAnalysis.UseVisualStyleBackColor = true;
            this.btnRunStatisticalAnalysis.Click += new System.EventHandler(this.BtnRunStatisticalAnalysis_Click);
            // 
            // StatisticalAnalysisPanel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnRunStatisticalAnalysis);
            this.Controls.Add(this.grpThreshold);
            this.Controls.Add(this.grpAnalysisType);
            this.Controls.Add(this.grpAnalysisRange);
            this.Name = "StatisticalAnalysisPanel";
            this.toolTip.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.Load += new System.EventHandler(this.StatisticalAnalysisPanel_Load);
            this.grpAnalysisRange.ResumeLayout(false);
            this.grpAnalysisRange.PerformLayout();
            this.grpAnalysisType.ResumeLayout(false);
            this.tableLayoutPanel.ResumeLayout(false);
            this.tableLayoutPanel.PerformLayout();
            this.grpThreshold.ResumeLayout(false);
            this.grpThreshold.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picHelp)).EndInit();
            this.ResumeLayout(false);

		}

		#endregion

		private System.Windows.Forms.GroupBox grpAnalysisRange;
        private System.Windows.Forms.ComboBox cmbAnalysisRange;
        private System.Windows.Forms.Label lblAnalysisRange;
        private System.Windows.Forms.CheckBox chkAnalysisRange;
        private System.Windows.Forms.GroupBox grpAnalysisType;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel;
        private System.Windows.Forms.CheckBox chkAnalysisType1;
        private System.Windows.Forms.CheckBox chkAnalysisType2;
        private System.Windows.Forms.CheckBox chkAnalysisType3;
        private System.Windows.Forms.CheckBox chkAnalysisType4;
        private System.Windows.Forms.CheckBox chkAnalysisType5;
        private System.Windows.Forms.CheckBox chkAnalysisType6;
        private System.Windows.Forms.CheckBox chkAnalysisType7;
        private System.Windows.Forms.CheckBox chkAnalysisType8;
        private System.Windows.Forms.CheckBox chkAnalysisType9;
        private System.Windows.Forms.CheckBox chkAnalysisType10;
        private System.Windows.Forms.CheckBox chkAnalysisType11;
        private System.Windows.Forms.CheckBox chkAnalysisType12;
        private System.Windows.Forms.CheckBox chkAnalysisType13;
        private System.Windows.Forms.CheckBox chkAnalysisType14;
        private System.Windows.Forms.GroupBox grpThreshold;
        private System.Windows.Forms.CheckBox chkNoiseFilter;
        private System.Windows.Forms.Label lblThreshold;
        private System.Windows.Forms.Label lblChannel;
        private System.Windows.Forms.ComboBox cmbChannel;
        private System.Windows.Forms.Button btnRunStatisticalAnalysis;
        private System.Windows.Forms.PictureBox picHelp;
        private Panels.View.UnitValueControl numThreshold;
        private System.Windows.Forms.ToolTip toolTip;
    }
}
