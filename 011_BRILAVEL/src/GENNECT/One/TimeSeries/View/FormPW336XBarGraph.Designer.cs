namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	partial class FormPW336XBarGraph
	{
		/// <summary>
		/// 必要なデザイナー変数です。
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region コンポーネント デザイナーで生成されたコード

		/// <summary>
		/// デザイナー サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディターで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPW336XBarGraph));
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.btnScreenShot = new System.Windows.Forms.Button();
			this.btnCSVOutput = new System.Windows.Forms.Button();
			this.btnNextCursor = new BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat(this.components);
			this.btnPrevCursor = new BRILAVEL.GENNECT.One.Gui.Winforms.Button.ButtonClickRepeat(this.components);
			this.cmbData = new System.Windows.Forms.ComboBox();
			this.cmbMeasuredValue = new System.Windows.Forms.ComboBox();
			this.cmbScale = new System.Windows.Forms.ComboBox();
			this.btnBottom = new System.Windows.Forms.Button();
			this.btnMiddle = new System.Windows.Forms.Button();
			this.lblDegreePos = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.btnTop = new System.Windows.Forms.Button();
			this.label1 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.tblLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
			this.hgbBottom = new BRILAVEL.GENNECT.One.TimeSeries.View.PW336XBarGraphControl();
			this.hgbMiddle = new BRILAVEL.GENNECT.One.TimeSeries.View.PW336XBarGraphControl();
			this.hgbTop = new BRILAVEL.GENNECT.One.TimeSeries.View.PW336XBarGraphControl();
			this.lblInfo = new System.Windows.Forms.Label();
			this.pnlScroll = new System.Windows.Forms.Panel();
			this.btnPeakLevel = new System.Windows.Forms.Button();
			this.groupBox1.SuspendLayout();
			this.tblLayoutPanel.SuspendLayout();
			this.pnlScroll.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.btnPeakLevel);
			this.groupBox1.Controls.Add(this.btnScreenShot);
			this.groupBox1.Controls.Add(this.btnCSVOutput);
			this.groupBox1.Controls.Add(this.btnNextCursor);
			this.groupBox1.Controls.Add(this.btnPrevCursor);
			this.groupBox1.Controls.Add(this.cmbData);
			this.groupBox1.Controls.Add(this.cmbMeasuredValue);
			this.groupBox1.Controls.Add(this.cmbScale);
			this.groupBox1.Controls.Add(this.btnBottom);
			this.groupBox1.Controls.Add(this.btnMiddle);
			this.groupBox1.Controls.Add(this.lblDegreePos);
			this.groupBox1.Controls.Add(this.label6);
			this.groupBox1.Controls.Add(this.btnTop);
			this.groupBox1.Controls.Add(this.label1);
			this.groupBox1.Controls.Add(this.label3);
			this.groupBox1.Controls.Add(this.label2);
			this.groupBox1.Controls.Add(this.label5);
			this.groupBox1.Location = new System.Drawing.Point(4, 6);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(164, 489);
			this.groupBox1.TabIndex = 3;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "SETTING";
			// 
			// btnScreenShot
			// 
			this.btnScreenShot.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnScreenShot.Location = new System.Drawing.Point(16, 374);
			this.btnScreenShot.Name = "btnScreenShot";
			this.btnScreenShot.Size = new System.Drawing.Size(138, 23);
			this.btnScreenShot.TabIndex = 9;
			this.btnScreenShot.Text = "Take Screenshot";
			this.btnScreenShot.UseVisualStyleBackColor = true;
			// 
			// btnCSVOutput
			// 
			this.btnCSVOutput.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnCSVOutput.Location = new System.Drawing.Point(16, 404);
			this.btnCSVOutput.Name = "btnCSVOutput";
			this.btnCSVOutput.Size = new System.Drawing.Size(138, 23);
			this.btnCSVOutput.TabIndex = 10;
			this.btnCSVOutput.Text = "Export CSV";
			this.btnCSVOutput.UseVisualStyleBackColor = true;
			// 
			// btnNextCursor
			// 
			this.btnNextCursor.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnNextCursor.Image = ((System.Drawing.Image)(resources.GetObject("btnNextCursor.Image")));
			this.btnNextCursor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnNextCursor.Location = new System.Drawing.Point(74, 336);
			this.btnNextCursor.Name = "btnNextCursor";
			this.btnNextCursor.Size = new System.Drawing.Size(60, 23);
			this.btnNextCursor.TabIndex = 7;
			this.btnNextCursor.UseVisualStyleBackColor = true;
			// 
			// btnPrevCursor
			// 
			this.btnPrevCursor.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnPrevCursor.Enabled = false;
			this.btnPrevCursor.Image = ((System.Drawing.Image)(resources.GetObject("btnPrevCursor.Image")));
			this.btnPrevCursor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnPrevCursor.Location = new System.Drawing.Point(8, 336);
			this.btnPrevCursor.Name = "btnPrevCursor";
			this.btnPrevCursor.Size = new System.Drawing.Size(60, 23);
			this.btnPrevCursor.TabIndex = 6;
			this.btnPrevCursor.UseVisualStyleBackColor = true;
			// 
			// cmbData
			// 
			this.cmbData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbData.FormattingEnabled = true;
			this.cmbData.Items.AddRange(new object[] {
			"AVG",
			"MAX",
			"MIN"});
			this.cmbData.Location = new System.Drawing.Point(16, 272);
			this.cmbData.Name = "cmbData";
			this.cmbData.Size = new System.Drawing.Size(138, 20);
			this.cmbData.TabIndex = 4;
			// 
			// cmbMeasuredValue
			// 
			this.cmbMeasuredValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbMeasuredValue.FormattingEnabled = true;
			this.cmbMeasuredValue.Items.AddRange(new object[] {
			"Level",
			"% of Fnd",
			"Phase"});
			this.cmbMeasuredValue.Location = new System.Drawing.Point(16, 219);
			this.cmbMeasuredValue.Name = "cmbMeasuredValue";
			this.cmbMeasuredValue.Size = new System.Drawing.Size(138, 20);
			this.cmbMeasuredValue.TabIndex = 4;
			// 
			// cmbScale
			// 
			this.cmbScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbScale.FormattingEnabled = true;
			this.cmbScale.Items.AddRange(new object[] {
			"Linear",
			"Log"});
			this.cmbScale.Location = new System.Drawing.Point(16, 165);
			this.cmbScale.Name = "cmbScale";
			this.cmbScale.Size = new System.Drawing.Size(138, 20);
			this.cmbScale.TabIndex = 3;
			// 
			// btnBottom
			// 
			this.btnBottom.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnBottom.Location = new System.Drawing.Point(16, 103);
			this.btnBottom.Name = "btnBottom";
			this.btnBottom.Size = new System.Drawing.Size(138, 23);
			this.btnBottom.TabIndex = 2;
			this.btnBottom.Text = "P1";
			this.btnBottom.UseVisualStyleBackColor = true;
			// 
			// btnMiddle
			// 
			this.btnMiddle.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnMiddle.Location = new System.Drawing.Point(16, 74);
			this.btnMiddle.Name = "btnMiddle";
			this.btnMiddle.Size = new System.Drawing.Size(138, 23);
			this.btnMiddle.TabIndex = 1;
			this.btnMiddle.Text = "I1";
			this.btnMiddle.UseVisualStyleBackColor = true;
			// 
			// lblDegreePos
			// 
			this.lblDegreePos.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblDegreePos.Location = new System.Drawing.Point(90, 313);
			this.lblDegreePos.Name = "lblDegreePos";
			this.lblDegreePos.Size = new System.Drawing.Size(67, 12);
			this.lblDegreePos.TabIndex = 12;
			this.lblDegreePos.Text = "[500]";
			this.lblDegreePos.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.label6.Location = new System.Drawing.Point(7, 313);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(69, 12);
			this.label6.TabIndex = 12;
			this.label6.Text = "Order cursor";
			// 
			// btnTop
			// 
			this.btnTop.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnTop.Location = new System.Drawing.Point(16, 45);
			this.btnTop.Name = "btnTop";
			this.btnTop.Size = new System.Drawing.Size(138, 23);
			this.btnTop.TabIndex = 0;
			this.btnTop.Text = "U1";
			this.btnTop.UseVisualStyleBackColor = true;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.label1.Location = new System.Drawing.Point(7, 251);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(85, 12);
			this.label1.TabIndex = 8;
			this.label1.Text = "AVG/MAX/MIN";
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.label3.Location = new System.Drawing.Point(7, 198);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(85, 12);
			this.label3.TabIndex = 8;
			this.label3.Text = "Measured value";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.label2.Location = new System.Drawing.Point(7, 145);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(33, 12);
			this.label2.TabIndex = 6;
			this.label2.Text = "Scale";
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.label5.Location = new System.Drawing.Point(7, 22);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(71, 12);
			this.label5.TabIndex = 2;
			this.label5.Text = "CH selection";
			// 
			// tblLayoutPanel
			// 
			this.tblLayoutPanel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.tblLayoutPanel.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
			this.tblLayoutPanel.ColumnCount = 1;
			this.tblLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tblLayoutPanel.Controls.Add(this.hgbBottom, 0, 2);
			this.tblLayoutPanel.Controls.Add(this.hgbMiddle, 0, 1);
			this.tblLayoutPanel.Controls.Add(this.hgbTop, 0, 0);
			this.tblLayoutPanel.Location = new System.Drawing.Point(9, 73);
			this.tblLayoutPanel.Name = "tblLayoutPanel";
			this.tblLayoutPanel.RowCount = 3;
			this.tblLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33F));
			this.tblLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33F));
			this.tblLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 34F));
			this.tblLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tblLayoutPanel.Size = new System.Drawing.Size(230, 428);
			this.tblLayoutPanel.TabIndex = 2;
			// 
			// hgbBottom
			// 
			this.hgbBottom.CursorX = 0;
			this.hgbBottom.Dock = System.Windows.Forms.DockStyle.Fill;
			this.hgbBottom.Location = new System.Drawing.Point(4, 284);
			this.hgbBottom.MeasureDecimals = 2;
			this.hgbBottom.Name = "hgbBottom";
			this.hgbBottom.Size = new System.Drawing.Size(222, 140);
			this.hgbBottom.TabIndex = 3;
			this.hgbBottom.Unit = null;
			this.hgbBottom.VisibleCursorLine = true;
			// 
			// hgbMiddle
			// 
			this.hgbMiddle.CursorX = 0;
			this.hgbMiddle.Dock = System.Windows.Forms.DockStyle.Fill;
			this.hgbMiddle.Location = new System.Drawing.Point(4, 144);
			this.hgbMiddle.MeasureDecimals = 2;
			this.hgbMiddle.Name = "hgbMiddle";
			this.hgbMiddle.Size = new System.Drawing.Size(222, 133);
			this.hgbMiddle.TabIndex = 2;
			this.hgbMiddle.Unit = null;
			this.hgbMiddle.VisibleCursorLine = true;
			// 
			// hgbTop
			// 
			this.hgbTop.CursorX = 0;
			this.hgbTop.Dock = System.Windows.Forms.DockStyle.Fill;
			this.hgbTop.Location = new System.Drawing.Point(4, 4);
			this.hgbTop.MeasureDecimals = 2;
			this.hgbTop.Name = "hgbTop";
			this.hgbTop.Size = new System.Drawing.Size(222, 133);
			this.hgbTop.TabIndex = 1;
			this.hgbTop.Unit = null;
			this.hgbTop.VisibleCursorLine = true;
			// 
			// lblInfo
			// 
			this.lblInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.lblInfo.Location = new System.Drawing.Point(9, 6);
			this.lblInfo.Name = "lblInfo";
			this.lblInfo.Size = new System.Drawing.Size(230, 64);
			this.lblInfo.TabIndex = 0;
			this.lblInfo.Text = "テスト\r\n電流";
			// 
			// pnlScroll
			// 
			this.pnlScroll.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.pnlScroll.AutoScroll = true;
			this.pnlScroll.Controls.Add(this.groupBox1);
			this.pnlScroll.Location = new System.Drawing.Point(241, 6);
			this.pnlScroll.Name = "pnlScroll";
			this.pnlScroll.Size = new System.Drawing.Size(188, 505);
			this.pnlScroll.TabIndex = 4;
			// 
			// btnPeakLevel
			// 
			this.btnPeakLevel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnPeakLevel.Location = new System.Drawing.Point(16, 433);
			this.btnPeakLevel.Name = "btnPeakLevel";
			this.btnPeakLevel.Size = new System.Drawing.Size(138, 23);
			this.btnPeakLevel.TabIndex = 11;
			this.btnPeakLevel.Text = "Peak Level";
			this.btnPeakLevel.UseVisualStyleBackColor = true;
			// 
			// FormPW336XBarGraph
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(434, 513);
			this.Controls.Add(this.pnlScroll);
			this.Controls.Add(this.tblLayoutPanel);
			this.Controls.Add(this.lblInfo);
			this.Name = "FormPW336XBarGraph";
			this.Text = "Bar graph";
			this.Load += new System.EventHandler(this.FormPW336XBarGraph_Load);
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.tblLayoutPanel.ResumeLayout(false);
			this.pnlScroll.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		#endregion

		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Button btnScreenShot;
		private System.Windows.Forms.Button btnCSVOutput;
		private Gui.Winforms.Button.ButtonClickRepeat btnNextCursor;
		private Gui.Winforms.Button.ButtonClickRepeat btnPrevCursor;
		private System.Windows.Forms.ComboBox cmbMeasuredValue;
		private System.Windows.Forms.ComboBox cmbScale;
		private System.Windows.Forms.Button btnBottom;
		private System.Windows.Forms.Button btnMiddle;
		private System.Windows.Forms.Label lblDegreePos;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Button btnTop;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.TableLayoutPanel tblLayoutPanel;
		private System.Windows.Forms.Label lblInfo;
		private PW336XBarGraphControl hgbBottom;
		private PW336XBarGraphControl hgbMiddle;
		private PW336XBarGraphControl hgbTop;
		private System.Windows.Forms.ComboBox cmbData;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Panel pnlScroll;
		private System.Windows.Forms.Button btnPeakLevel;
	}
}
