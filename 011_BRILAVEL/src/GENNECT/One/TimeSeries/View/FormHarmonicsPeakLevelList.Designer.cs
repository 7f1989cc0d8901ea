using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Grid;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	public partial class FormHarmonicsPeakLevelList
	{

		#region フィールド
		/// <summary>AVGピーク列</summary>
		private const string AVG_PEAK = "AvgPeak";
		/// <summary>AVG発生時刻列</summary>
		private const string AVG_TIME = "AvgTime";
		/// <summary>MAXピーク列</summary>
		private const string MAX_PEAK = "MaxPeak";
		/// <summary>MAX発生時刻列</summary>
		private const string MAX_TIME = "MaxTime";

		/// <summary>AVGピーク表示テキスト</summary>
		private const string LABEL_AVG_PEAK = "Avg Peak";
		/// <summary>AVG発生時刻表示テキスト</summary>
		private const string LABEL_AVG_TIME = "Avg Time";
		/// <summary>MAXピーク表示テキスト</summary>
		private const string LABEL_MAX_PEAK = "Max Peak";
		/// <summary>MAX発生時刻表示テキスト</summary>
		private const string LABEL_MAX_TIME = "Max Time";
		/// <summary>日時フォーマット</summary>
		private const string DATE_TIME_FMT = "yyyy-MM-dd HH:mm:ss";

		/// <summary>データ名</summary>
		private string dataName = null;
		/// <summary>高調波データ</summary>
		private HarmonicsPeakLevelData hPeakLevelData = null;
		#endregion

		#region コントロール
		/// <summary>必要なデザイナー変数</summary>
		private System.ComponentModel.IContainer components = null;
		private DataGridViewTextBoxColumn Column1;
		private Label label1;
		private Label lblDataName;
		private Label label2;
		private Label lblRange;
		private CheckBox chkEventTime;
		private Button btnListCopy;
		private Button btnClose;
		private MultipleHeaderDataGridView dgvList;
		#endregion

		/// <summary>
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージド リソースを破棄する場合は true</param>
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
			this.label1 = new System.Windows.Forms.Label();
			this.lblDataName = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.lblRange = new System.Windows.Forms.Label();
			this.chkEventTime = new System.Windows.Forms.CheckBox();
			this.btnListCopy = new System.Windows.Forms.Button();
			this.btnClose = new System.Windows.Forms.Button();
			this.dgvList = new BRILAVEL.GENNECT.One.TimeSeries.Grid.MultipleHeaderDataGridView();
			this.Column1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			((System.ComponentModel.ISupportInitialize)(this.dgvList)).BeginInit();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(12, 11);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(35, 12);
			this.label1.TabIndex = 3;
			this.label1.Text = "データ:";
			// 
			// lblDataName
			// 
			this.lblDataName.AutoSize = true;
			this.lblDataName.Location = new System.Drawing.Point(63, 11);
			this.lblDataName.Name = "lblDataName";
			this.lblDataName.Size = new System.Drawing.Size(45, 12);
			this.lblDataName.TabIndex = 4;
			this.lblDataName.Text = "データ名";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(205, 11);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(31, 12);
			this.label2.TabIndex = 3;
			this.label2.Text = "期間:";
			// 
			// lblRange
			// 
			this.lblRange.AutoSize = true;
			this.lblRange.Location = new System.Drawing.Point(265, 11);
			this.lblRange.Name = "lblRange";
			this.lblRange.Size = new System.Drawing.Size(31, 12);
			this.lblRange.TabIndex = 4;
			this.lblRange.Text = "A -B";
			// 
			// chkEventTime
			// 
			this.chkEventTime.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.chkEventTime.AutoSize = true;
			this.chkEventTime.Checked = true;
			this.chkEventTime.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkEventTime.Location = new System.Drawing.Point(12, 417);
			this.chkEventTime.Name = "chkEventTime";
			this.chkEventTime.Size = new System.Drawing.Size(96, 16);
			this.chkEventTime.TabIndex = 5;
			this.chkEventTime.Text = "発生時刻表示";
			this.chkEventTime.UseVisualStyleBackColor = true;
			// 
			// btnListCopy
			// 
			this.btnListCopy.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnListCopy.Location = new System.Drawing.Point(406, 412);
			this.btnListCopy.Name = "btnListCopy";
			this.btnListCopy.Size = new System.Drawing.Size(106, 23);
			this.btnListCopy.TabIndex = 6;
			this.btnListCopy.Text = "リストコピー";
			this.btnListCopy.UseVisualStyleBackColor = true;
			// 
			// btnClose
			// 
			this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnClose.Location = new System.Drawing.Point(517, 412);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(95, 23);
			this.btnClose.TabIndex = 6;
			this.btnClose.Text = "閉じる";
			this.btnClose.UseVisualStyleBackColor = true;
			// 
			// dgvList
			// 
			this.dgvList.AllowUserToAddRows = false;
			this.dgvList.AllowUserToDeleteRows = false;
			this.dgvList.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
			| System.Windows.Forms.AnchorStyles.Left)
			| System.Windows.Forms.AnchorStyles.Right)));
			this.dgvList.ColumnHeaderBorderStyle = BRILAVEL.GENNECT.One.TimeSeries.Grid.MultipleHeaderDataGridView.MultipleHeaderCellBorderStyle.SingleLine;
			this.dgvList.ColumnHeaderRowCount = 2;
			this.dgvList.ColumnHeaderRowHeight = 20;
			this.dgvList.ColumnHeadersHeight = 42;
			this.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
			this.dgvList.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
			this.Column1});
			this.dgvList.Location = new System.Drawing.Point(12, 34);
			this.dgvList.Name = "dgvList";
			this.dgvList.ReadOnly = true;
			this.dgvList.RowHeadersVisible = false;
			this.dgvList.RowTemplate.Height = 21;
			this.dgvList.Size = new System.Drawing.Size(600, 372);
			this.dgvList.TabIndex = 2;
			this.dgvList.VirtualMode = true;
			// 
			// Column1
			// 
			this.Column1.HeaderText = "ダミー";
			this.Column1.Name = "Column1";
			this.Column1.ReadOnly = true;
			// 
			// FormHarmonicsPeakLevelList
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(624, 441);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.btnListCopy);
			this.Controls.Add(this.chkEventTime);
			this.Controls.Add(this.lblRange);
			this.Controls.Add(this.lblDataName);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.dgvList);
			this.MinimumSize = new System.Drawing.Size(320, 240);
			this.Name = "FormHarmonicsPeakLevelList";
			this.ShowIcon = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "ピークレベルリスト";
			this.Load += new System.EventHandler(this.FormHarmonicsPeakLevelList_Load);
			((System.ComponentModel.ISupportInitialize)(this.dgvList)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
