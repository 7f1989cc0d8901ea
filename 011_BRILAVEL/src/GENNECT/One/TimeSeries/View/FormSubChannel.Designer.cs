namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	partial class FormSubChannel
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

		#region Windows フォーム デザイナーで生成されたコード

		/// <summary>
		/// デザイナー サポートに必要なメソッドです。
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSubChannel));
			this.tabChannel = new System.Windows.Forms.TabControl();
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.btnLoggingStop = new System.Windows.Forms.Button();
			this.numPage_SubCh = new System.Windows.Forms.NumericUpDown();
			this.labelPage_SubCh = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.numPage_SubCh)).BeginInit();
			this.tabChannel.SuspendLayout();
			this.SuspendLayout();
			// 
			// numPage_SubCh
			// 
			this.numPage_SubCh.Location = new System.Drawing.Point(150, 122);
			this.numPage_SubCh.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
			this.numPage_SubCh.Name = "numPage_SubCh";
			this.numPage_SubCh.Size = new System.Drawing.Size(54, 23);
			this.numPage_SubCh.TabIndex = 2;
			this.numPage_SubCh.Value = new decimal(new int[] { 1, 0, 0, 0 });
			this.numPage_SubCh.ValueChanged += new System.EventHandler(this.NumPage_SubCh_ValueChanged);
			this.numPage_SubCh.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			// 
			// labelPage_SubCh
			// 
			this.labelPage_SubCh.AutoSize = true;
			this.labelPage_SubCh.Location = new System.Drawing.Point(117, 125);
			this.labelPage_SubCh.Name = "labelPage_SubCh";
			this.labelPage_SubCh.Size = new System.Drawing.Size(33, 15);
			this.labelPage_SubCh.TabIndex = 3;
			this.labelPage_SubCh.Text = "Page";
			this.labelPage_SubCh.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			// 
			// tabChannel
			// 
			resources.ApplyResources(this.tabChannel, "tabChannel");
			this.tabChannel.Controls.Add(this.tabPage1);
			this.tabChannel.Controls.Add(this.tabPage2);
			this.tabChannel.Name = "tabChannel";
			this.tabChannel.SelectedIndex = 0;
			this.tabChannel.SelectedIndexChanged += new System.EventHandler(this.Channel_SelectedIndexChanged);
			// 
			// tabPage1
			// 
			resources.ApplyResources(this.tabPage1, "tabPage1");
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.UseVisualStyleBackColor = true;
			// 
			// tabPage2
			// 
			resources.ApplyResources(this.tabPage2, "tabPage2");
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.UseVisualStyleBackColor = true;
			// 
			// btnLoggingStop
			// 
			this.btnLoggingStop.BackColor = System.Drawing.Color.FromArgb(85, 85, 85);
			resources.ApplyResources(this.btnLoggingStop, "btnLoggingStop");
			this.btnLoggingStop.ForeColor = System.Drawing.Color.White;
			this.btnLoggingStop.Image = Properties.Resources.STOP_LOGGING_ICON_32X;
			this.btnLoggingStop.Name = "btnLoggingStop";
			this.btnLoggingStop.UseVisualStyleBackColor = false;
			this.btnLoggingStop.Click += new System.EventHandler(this.BtnLoggingStop_Click);
			// 
			// FormSubChannel
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.labelPage_SubCh);
			this.Controls.Add(this.numPage_SubCh);
			this.Controls.Add(this.btnLoggingStop);
			this.Controls.Add(this.tabChannel);
			this.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockLeft;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FormSubChannel";
			this.ShowInTaskbar = false;
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormSubChannel_FormClosing);
			this.Load += new System.EventHandler(this.FormSubChannel_Load);
			this.tabChannel.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.numPage_SubCh)).EndInit();
			this.ResumeLayout(false);
		}

		#endregion

		private System.Windows.Forms.TabControl tabChannel;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.Button btnLoggingStop;
		private System.Windows.Forms.TabPage tabPage2;
		private System.Windows.Forms.NumericUpDown numPage_SubCh;
		private System.Windows.Forms.Label labelPage_SubCh;
	}
}
