/*
 * Shows a caller's list of TrialUserInfo records in a fixed-width grid with icon, name, email and
 * two link columns, and sizes itself to fit the rows. The list-taking constructor builds the
 * columns, binds the list through a BindingSource and wires the handlers. A double-click on a data
 * cell, or a click on the select link, raises DgvItemSelectedEvent. A click on the delete link
 * removes that item from the caller's list and raises DgvItemDeletedEvent. After each click the
 * bindings are reset and ResizeDGV recomputes the height. Owners read a row's email with
 * GetSelectedEmail.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using static BRILAVEL.GENNECT.One.Common.Setting.GennectOneCommonUserSetting.CloudSetting;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel_Cloud
{
	public class DataGridViewForPopupLoginInfoTrial : UserControl
	{
		#region フィールド
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.DataGridView dgv;
		#endregion /フィールド

		#region プロパティ
		/// <summary>
		/// A plain List reports no changes, so the grid shows a removal only after ResetBindings is
		/// called on this source.
		/// </summary>
		private BindingSource bindingSource { get; set; } = new BindingSource();
		/// <summary>
		/// 表示するユーザ情報リストを格納する。
		/// </summary>
		private List<TrialUserInfo> TrialUserInfoList { get; set; }
		#endregion /プロパティ

		#region イベント定義
		/// <summary>
		/// Both events pass the inner grid as sender and its DataGridViewCellEventArgs as e, so
		/// handlers can read e.RowIndex.
		/// </summary>
		public event EventHandler? DgvItemSelectedEvent;
		public event EventHandler? DgvItemDeletedEvent;
		#endregion /イベント定義

		#region コンストラクタ
		/// <summary>
		/// このコントロールの標準コンストラクタ。
		/// </summary>
		/// <param name="userInfoList">表示するユーザ情報リストを指定する。</param>
		public DataGridViewForPopupLoginInfoTrial(List<TrialUserInfo> userInfoList)
		{
			InitializeComponent();
			// The reference is kept, not a copy, so deletions made here change the caller's list
			// too.
			TrialUserInfoList = userInfoList;
			// Columns exist, with auto-generation off, before the list is bound on the next line.
			MakeDataGridView();
			bindingSource.DataSource = TrialUserInfoList;

			EnableDoubleBuffering(dgv);

			this.Load += DataGridViewPanel_Load; // 読み込み時に高さを合わせるためのイベント
			dgv.CellContentClick += DataGridView1_CellContentClick; // リンク列がクリックされたときの処理
			dgv.CellDoubleClick += Dgv_CellDoubleClick;
		}

		/// <summary>
		/// Only double-clicks outside the two link columns count as a selection, since link clicks
		/// are handled in DataGridView1_CellContentClick.
		/// </summary>
		private void Dgv_CellDoubleClick(object? sender, DataGridViewCellEventArgs e)
		{
			var dgv = (System.Windows.Forms.DataGridView)sender!;
			if (dgv.Columns[e.ColumnIndex].Name != "LinkSelect" && dgv.Columns[e.ColumnIndex].Name != "LinkDelete")
			{
				DgvItemSelectedEvent?.Invoke(sender, e);
			}
			bindingSource.ResetBindings(false);
			ResizeDGV();
		}

		/// <summary>
		/// このコントロールの読み込みが完了した際、DataGridViewの高さを更新する。
		/// </summary>
		private void DataGridViewPanel_Load(object? sender, EventArgs e)
		{
			ResizeDGV();
		}

		/// <summary>
		/// DataGridViewの高さを更新する。
		/// </summary>
		public void ResizeDGV()
		{
			// Rebinding first makes RowCount match the current list.
			bindingSource.ResetBindings(false);

			// Four 25-pixel rows with hidden headers give 100, plus 1 makes 101. Beyond five rows
			// the 126-pixel maximum height caps the grid, and it scrolls vertically.
			int dgvHeight = 0;
			for (int i = 0; i < dgv.RowCount; i++)
			{
				dgvHeight += dgv.Rows[i].Height;
			}
			if (dgv.ColumnHeadersVisible)
			{
				dgvHeight += dgv.ColumnHeadersHeight;
			}
			dgv.Height = dgvHeight + 1;
			// The control takes the grid's size, whose width stays fixed at 360.
			this.Size = new Size(dgv.Width, dgv.Height);
		}

		private void DataGridView1_CellContentClick(object? sender, DataGridViewCellEventArgs e)
		{
			var dgv = (System.Windows.Forms.DataGridView)sender!;
			dgv.DefaultCellStyle.SelectionBackColor = SystemColors.GradientInactiveCaption;

			// LinkSelect列がクリックされたときの処理
			if (dgv.Columns[e.ColumnIndex].Name == "LinkSelect")
			{
				DgvItemSelectedEvent?.Invoke(sender, e);
			}
			if (dgv.Columns[e.ColumnIndex].Name == "LinkDelete")
			{
				// Only the row equal to e.RowIndex is removed, and an index of -1 matches no row.
				for (int i = 0; i < this.dgv.RowCount; i++)
				{
					// LinkDelete列がクリックされたときの処理
					if (i == e.RowIndex)
					{
						// The item leaves the list here, but the grid is rebound only after the
						// loop, so DgvItemDeletedEvent fires before the refresh.
						TrialUserInfoList.RemoveAt(i);
						DgvItemDeletedEvent?.Invoke(sender, e);
						break;
					}
				}
			}
			bindingSource.ResetBindings(false);
			ResizeDGV();
		}

		/// <summary>
		/// 現在のTrialUserInfoのリストを返す。
		/// </summary>
		/// <returns></returns>
		public List<TrialUserInfo> UpdateTrialUserInfoList()
		{
			// Returns the list passed to the constructor, including any deletions made through the
			// delete link.
			return TrialUserInfoList;
		}
		#endregion /イベント処理

		/// <summary>
		/// Empty body: the grid is built and wired only by the constructor that takes a list.
		/// </summary>
		public DataGridViewForPopupLoginInfoTrial()
		{
		}
		#region メソッド
		/// <summary>
		/// DataGridView内の行から、DataGridViewCellCollection[2]の値を返します。
		/// </summary>
		/// <param name="rowIndex">DataGridViewCellCollection[2]から値を取得したい行Index</param>
		/// <returns>DataGridViewCellCollection[2]から取得した値</returns>
		public string GetSelectedEmail(int rowIndex)
		{
			if (rowIndex > -1)
			{
				// Cell 2 is Email in the order the columns are added (UserIcon, UserName, Email,
				// LinkSelect, LinkDelete). A row index of -1 yields an empty string.
				return dgv.Rows[rowIndex].Cells[2].Value.ToString()!;
			}

			return String.Empty;
		}

		#region 内部データ設定

		/// <summary>
		/// ユーザ情報リストを表示する DataGridViewを作成する。
		/// </summary>
		private void MakeDataGridView()
		{
			dgv.AutoGenerateColumns = false;
			dgv.AllowUserToAddRows = false;
			dgv.AllowUserToDeleteRows = false;
			dgv.AllowUserToOrderColumns = false;
			dgv.AllowUserToResizeRows = false;
			dgv.MaximumSize = new Size(360, 126);
			dgv.MinimumSize = new Size(360, 0);
			dgv.ScrollBars = ScrollBars.Vertical;
			// Replaces the 21-pixel template from InitializeComponent. Rows don't auto-size, so
			// each stays 25 pixels.
			dgv.RowTemplate.Height = 25;
			dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
			dgv.DataSource = bindingSource;
			dgv.RowHeadersVisible = false;
			dgv.ColumnHeadersVisible = false;
			dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			dgv.MultiSelect = false;
			dgv.ReadOnly = true;
			dgv.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
			dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;

			DataGridViewImageColumn userIcon = new DataGridViewImageColumn();
			userIcon.Name = "UserIcon";
			userIcon.DataPropertyName = "UserIcon";
			userIcon.HeaderText = "UserIcon";
			userIcon.ImageLayout = DataGridViewImageCellLayout.Zoom;
			// A null image shows an empty cell instead of the default placeholder image.
			userIcon.DefaultCellStyle.NullValue = null;
			userIcon.Width = 30;
			userIcon.MinimumWidth = 25;

			DataGridViewTextBoxColumn userName = new DataGridViewTextBoxColumn();
			userName.Name = "UserName";
			userName.DataPropertyName = "UserName";
			userName.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
			userName.HeaderText = "UserName";
			userName.MinimumWidth = 70;

			DataGridViewTextBoxColumn email = new DataGridViewTextBoxColumn();
			email.Name = "Email";
			email.DataPropertyName = "Email";
			// Email sets no AutoSizeMode, so it follows the grid-wide AllCells mode, while
			// UserName fills the remaining width.
			email.MinimumWidth = 70;
			email.HeaderText = "Email";

			DataGridViewLinkColumn linkSelect = new DataGridViewLinkColumn();
			// The columns go into the grid before the link settings: Mono's link column sets them
			// through its grid.
			dgv.Columns.Add(userIcon);
			dgv.Columns.Add(userName);
			dgv.Columns.Add(email);
			dgv.Columns.Add(linkSelect);
			linkSelect.Name = "LinkSelect";
			// Each row shows the column's Text, a resource string, rather than a bound value.
			linkSelect.UseColumnTextForLinkValue = true;
			linkSelect.LinkColor = Color.DodgerBlue;
			linkSelect.Text = Properties.Resources.Txt_Cloud_PopupDGV_Select;
			linkSelect.Width = 50;
			linkSelect.MinimumWidth = 40;
			linkSelect.LinkBehavior = LinkBehavior.HoverUnderline;
			linkSelect.TrackVisitedState = false;

			DataGridViewLinkColumn linkDelete = new DataGridViewLinkColumn();
			dgv.Columns.Add(linkDelete);
			linkDelete.Name = "LinkDelete";
			linkDelete.UseColumnTextForLinkValue = true;
			linkDelete.LinkColor = Color.Black;
			linkDelete.LinkBehavior = LinkBehavior.HoverUnderline;
			linkDelete.TrackVisitedState = false;
			linkDelete.ActiveLinkColor = Color.DodgerBlue;
			linkDelete.Text = Properties.Resources.Txt_Cloud_PopupDGV_Delete;
			linkDelete.DefaultCellStyle.Font = new Font("Segoe UI", 12);
			linkDelete.Width = 40;
			linkDelete.MinimumWidth = 20;

			// Long addresses wrap inside the cell, but with row auto-sizing off and row resizing
			// disabled the row height stays 25 pixels.
			dgv.Columns["Email"].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
			dgv.Columns["LinkSelect"].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
			dgv.Columns["LinkDelete"].DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter;
		}

		/// <summary>
		/// DataGridViewにて、グラフィック描画時のちらつきを解消するための処理。
		/// </summary>
		/// <param name="control">改善を施すコントロールを指定する。</param>
		public static void EnableDoubleBuffering(Control control)
		{
			// DoubleBuffered is protected on Control, so reflection sets it on the control's
			// runtime type.
			control.GetType().InvokeMember(
				"DoubleBuffered",
				BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.SetProperty,
				null, control, new object[] { true });
		}
		#endregion /内部データ設定
		#endregion /メソッド

		/// <summary>
		/// 使用済みのリソースをすべてクリーンアップします。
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

		#region Component Designer generated code

		/// <summary>
		/// デザイナー サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディターで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			this.dgv = new System.Windows.Forms.DataGridView();
			((System.ComponentModel.ISupportInitialize)(this.dgv)).BeginInit();
			this.SuspendLayout();
			// 
			// dgv
			// 
			this.dgv.BackgroundColor = System.Drawing.Color.White;
			this.dgv.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle1.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.GradientInactiveCaption;
			dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dgv.DefaultCellStyle = dataGridViewCellStyle1;
			this.dgv.Location = new System.Drawing.Point(0, 0);
			this.dgv.Margin = new System.Windows.Forms.Padding(0);
			this.dgv.MinimumSize = new System.Drawing.Size(300, 0);
			this.dgv.Name = "dgv";
			this.dgv.RowHeadersWidth = 62;
			this.dgv.RowTemplate.Height = 21;
			this.dgv.Size = new System.Drawing.Size(500, 135);
			this.dgv.TabIndex = 2;
			// 
			// DataGridViewForPopupLoginInfoTrial
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.dgv);
			this.Margin = new System.Windows.Forms.Padding(2);
			this.Name = "DataGridViewForPopupLoginInfoTrial";
			this.Size = new System.Drawing.Size(500, 150);
			((System.ComponentModel.ISupportInitialize)(this.dgv)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
