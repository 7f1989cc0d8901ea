/*
 * Shows per-channel harmonic peak levels in a read-only virtual-mode grid and copies them to the
 * clipboard as comma-separated text. The constructor reads the data name and peak data from the
 * argument dictionary. The Load handler then localizes the captions, lays out the header labels
 * and builds an order column plus average and maximum columns per channel under two-row merged
 * headers. It sets the row count and only then hooks the handlers. Cells hold no stored text: each
 * value is read from the peak data when the grid asks, using the channel number parsed from the
 * column name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Globalization;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Grid;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
	/// <summary>
	/// 高調波ピークレベルリスト表示フォーム
	/// </summary>
	public partial class FormHarmonicsPeakLevelList : Form
	{
		#region コンストラクタ
		/// <summary>
		/// フォーム表示
		/// </summary>
		/// <param name="args">引数</param>
		public FormHarmonicsPeakLevelList(Dictionary<string, object> args)
		{
			// データ名取得
			dataName = args["DataName"] as string;
			// ピークレベルリストデータ取得
			hPeakLevelData = args["HarmonicsPeakLevelData"] as HarmonicsPeakLevelData;
			// コンポーネント初期化
			InitializeComponent();
		}
		#endregion

		#region コントロールイベント
		/// <summary>
		/// フォーム表示時
		/// </summary>
		/// <param name="sender">sender</param>
		/// <param name="e">イベント引数</param>
		private void FormHarmonicsPeakLevelList_Load(object sender, EventArgs e)
		{
			// デザインモードなら処理しない
			if (DesignMode) { return; }

			// ウィンドウタイトル
			this.Text = Resources.TS_TXT_PEAKLEVEL_TITLE_NAME;

			// ラベル設定
			this.label1.Text = Resources.TS_TXT_PEAKLEVEL_DATANAME;
			this.label2.Text = Resources.TS_TXT_PEAKLEVEL_PERIOD;
			this.chkEventTime.Text = Resources.TS_TXT_PEAKLEVEL_EVENTTIME;
			this.btnListCopy.Text = Resources.TS_TXT_PEAKLEVEL_BTN_LISTCOPY;
			this.btnClose.Text = Resources.TS_TXT_PEAKLEVEL_BTN_CLOSE;

			// データ名表示
			this.lblDataName.Text = this.dataName;
			// 日時レンジ表示
			this.lblRange.Text = GetDateValue(this.hPeakLevelData.StartTime) + "  -  " + GetDateValue(this.hPeakLevelData.EndTime);

			// ラベル位置調整
			int offset_x = this.label1.Location.X;
			// Labels are placed left to right by preferred width so localized captions of any
			// length don't overlap; for example, label1 at X 12 with a preferred width of 35 puts
			// lblDataName at 47, and an 8-pixel gap separates the data name from the period
			// caption.
			offset_x += this.label1.PreferredWidth;
			this.lblDataName.Left = offset_x;
			offset_x += this.lblDataName.PreferredWidth + 8;
			this.label2.Left = offset_x;
			offset_x += this.label2.PreferredWidth;
			this.lblRange.Left = offset_x;

			// ヘッダ配置調整
			this.dgvList.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;

			// 列初期化
			this.dgvList.Columns.Clear();
			// Column 0 holds the THD caption and the harmonic orders. It is the only column
			// MakeHeaderCell keeps, and CellValueNeeded answers it before parsing any name, so the
			// digit in "Item0" is never read as a channel.
			this.dgvList.Columns.Add("Item0", string.Empty);
			this.dgvList.Columns[this.dgvList.Columns.Count - 1].SortMode = DataGridViewColumnSortMode.NotSortable;
			this.dgvList.Columns[this.dgvList.Columns.Count - 1].Width = 50;
			this.dgvList.Columns[this.dgvList.Columns.Count - 1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
			// Clearing here makes the order caption merged cell index 0, the one MakeHeaderCell
			// keeps when it rebuilds.
			this.dgvList.MultipleHeaderCells.Clear();
			// 「次数」列
			MultipleHeaderCell mhc = new MultipleHeaderCell();
			mhc.Column = 0;
			mhc.ColumnSpan = 1;
			mhc.Row = 0;
			// RowSpan 2 lets the order caption cover both of the grid's header rows, while each
			// channel caption spans only row 0.
			mhc.RowSpan = 2;
			mhc.TextAlign = DataGridViewContentAlignment.MiddleCenter;
			mhc.Text = Resources.TS_TXT_LABEL_DEGREE;
			this.dgvList.MultipleHeaderCells.Add(mhc);

			// チャンネルごとの列作成
			for (int i = 0; i < this.hPeakLevelData.Channels.Count; ++i)
			{
				//----------------------------
				// ヘッダセルと指定時刻の列作成
				//----------------------------
				var ch = this.hPeakLevelData.Channels[i];
				// The first build always includes time columns, matching the checkbox, which
				// starts checked.
				MakeChannel(ch, i, true);
			}

			// 行数設定
			this.dgvList.RowCount = (this.hPeakLevelData.PeakDataList[0].PeakDatas.GetLength(0) + 1);

			// セルデータ要求
			this.dgvList.CellValueNeeded += new DataGridViewCellValueEventHandler(DgvList_CellValueNeeded);

			// 事象発生時刻チェック変更
			this.chkEventTime.CheckedChanged += new EventHandler(ChkEventTime_CheckedChanged);
			// リストコピーボタン
			this.btnListCopy.Click += new EventHandler(BtnListCopy_Click);
		}

		/// <summary>
		/// ヘッダセルのみ再作成（指定期間列の再作成は行われない）
		/// </summary>
		/// <param name="timeAppend">事象発生時刻追加有無</param>
		private void MakeHeaderCell(bool timeAppend)
		{
			// 指定期間列以外の列を削除
			for (int i = this.dgvList.Columns.Count - 1; i > 0; --i)
			{
				// Removing from the end keeps the indexes of the columns still to be removed
				// valid; the loop stops before index 0, so the order column survives.
				this.dgvList.Columns.RemoveAt(i);
			}
			// 指定期間列以外のマルチヘッダセルを削除
			for (int i = this.dgvList.MultipleHeaderCells.Count - 1; i > 0; --i)
			{
				// Same backward removal for merged header cells, keeping index 0, the order
				// caption added in Load.
				this.dgvList.MultipleHeaderCells.RemoveAt(i);
			}

			// チャンネルごとの列（ヘッダセル）を再作成
			for (int i = 0; i < this.hPeakLevelData.Channels.Count; ++i)
			{
				//----------------------------
				// ヘッダセルと指定時刻の列作成
				//----------------------------
				var ch = this.hPeakLevelData.Channels[i];
				// Columns.Count is 1 again at this point, so the first channel caption starts at
				// column 1 just as in Load.
				MakeChannel(ch, i, timeAppend);
			}
		}

		/// <summary>
		/// セルデータ要求
		/// </summary>
		/// <param name="sender">sender</param>
		/// <param name="e">イベント引数</param>
		private void DgvList_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
		{
			// 範囲外なら抜ける
			if (e.ColumnIndex < 0 || e.RowIndex < 0) { return; }

			// 「次数」列
			if (e.ColumnIndex == 0)
			{
				// Row 0 is the THD row, so harmonic order n sits at grid row n and the grid has
				// one row more than the peak array's first dimension.
				if (e.RowIndex == 0)
				{
					// THD
					e.Value = Resources.TS_TXT_LABEL_THD_COLUMN;
				}
				else
				{
					// 次数
					e.Value = e.RowIndex.ToString();
				}
				return;
			}

			// 列名とチャンネル情報を取得
			string colName = dgvList.Columns[e.ColumnIndex].Name;
			// The channel index is the column name's digits minus one: "MaxTime3" gives 3, so
			// channel index 2. The name constants hold no digits, so only the number MakeChannel
			// appends is read.
			int ch = int.Parse(System.Text.RegularExpressions.Regex.Replace(dgvList.Columns[e.ColumnIndex].Name, "[^0-9]", string.Empty)) - 1;

			// THD行
			if (e.RowIndex == 0)
			{
				// THD values come from their own list, are formatted with the content unit and
				// skip supplementary-unit scaling (thd is true).
				if (colName.StartsWith(AVG_PEAK))
				{
					// In the second dimension, index 0 is the average peak and index 1 the
					// maximum, matching x in MakeChannel.
					e.Value = GetTextValue(hPeakLevelData.PeakTHDDataList[ch].PeakDatas[0, 0].Value, hPeakLevelData.Channels[ch].ContentUnitData, true);
				}
				else if (colName.StartsWith(AVG_TIME))
				{
					e.Value = GetDateValue(hPeakLevelData.PeakTHDDataList[ch].PeakDatas[0, 0].Time);
				}
				else if (colName.StartsWith(MAX_PEAK))
				{
					e.Value = GetTextValue(hPeakLevelData.PeakTHDDataList[ch].PeakDatas[0, 1].Value, hPeakLevelData.Channels[ch].ContentUnitData, true);
				}
				else if (colName.StartsWith(MAX_TIME))
				{
					e.Value = GetDateValue(hPeakLevelData.PeakTHDDataList[ch].PeakDatas[0, 1].Time);
				}

				// Returning keeps the THD row from falling through to the harmonic lookup below.
				return;
			}

			// 値取得
			int indexRow = e.RowIndex - 1;
			if (colName.StartsWith(AVG_PEAK))
			{
				// Grid row r reads array row r - 1; for example, grid row 5 (fifth order) reads
				// PeakDatas[4, 0].
				e.Value = GetTextValue(hPeakLevelData.PeakDataList[ch].PeakDatas[indexRow, 0].Value, hPeakLevelData.Channels[ch].UnitData);
			}
			else if (colName.StartsWith(AVG_TIME))
			{
				e.Value = GetDateValue(hPeakLevelData.PeakDataList[ch].PeakDatas[indexRow, 0].Time);
			}
			else if (colName.StartsWith(MAX_PEAK))
			{
				e.Value = GetTextValue(hPeakLevelData.PeakDataList[ch].PeakDatas[indexRow, 1].Value, hPeakLevelData.Channels[ch].UnitData);
			}
			else if (colName.StartsWith(MAX_TIME))
			{
				e.Value = GetDateValue(hPeakLevelData.PeakDataList[ch].PeakDatas[indexRow, 1].Time);
			}
		}

		/// <summary>
		/// チャンネルごとのヘッダセルと列の作成
		/// </summary>
		/// <param name="ch">チャンネル情報</param>
		/// <param name="index">チャンネルインデックス</param>
		/// <param name="timeAppend">事象発生時刻追加有無</param>
		private void MakeChannel(HarmonicsPeakLevelData.PeakDataChannel ch, int index, bool timeAppend)
		{
			//----------------------------
			// ヘッダセルの作成
			//----------------------------
			int colSpan = this.hPeakLevelData.PeakDataList[index].PeakDatas.GetLength(1) * (timeAppend ? 2 : 1);
			// チャンネルセル
			MultipleHeaderCell mhc = new MultipleHeaderCell();
			// The caption starts at the first column this channel is about to add, so it must be
			// read before the columns below are added.
			mhc.Column = dgvList.Columns.Count;
			// With time columns each peak kind takes two columns; average and maximum with times
			// give a span of 4, without times 2.
			mhc.ColumnSpan = colSpan;
			mhc.Row = 0;
			mhc.RowSpan = 1;
			mhc.Text = ch.ChannelName + " (" + ch.Unit + ")";
			mhc.TextAlign = DataGridViewContentAlignment.MiddleCenter;

			//----------------------------
			// 列の作成
			//----------------------------
			int addColumnIndex;
			// x 0 adds the average peak column and x 1 the maximum one, each followed by its time
			// column when timeAppend is set.
			for (int x = 0; x < this.hPeakLevelData.PeakDataList[index].PeakDatas.GetLength(1); ++x)
			{
				// AVGピーク
				if (x == 0)
				{
					// AVGピーク値
					addColumnIndex = dgvList.Columns.Count;
					// The appended index + 1 is the only digit in the name and is what
					// CellValueNeeded parses back to find the channel.
					dgvList.Columns.Add(string.Format("{0}{1}", AVG_PEAK, index + 1), LABEL_AVG_PEAK);
					dgvList.Columns[addColumnIndex].HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
					dgvList.Columns[addColumnIndex].SortMode = DataGridViewColumnSortMode.NotSortable;
					dgvList.Columns[addColumnIndex].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
					dgvList.Columns[addColumnIndex].Width = 80;
					// AVGピーク発生時刻
					if (timeAppend)
					{
						addColumnIndex = dgvList.Columns.Count;
						dgvList.Columns.Add(string.Format("{0}{1}", AVG_TIME, index + 1), LABEL_AVG_TIME);
						this.dgvList.Columns[addColumnIndex].HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
						dgvList.Columns[addColumnIndex].SortMode = DataGridViewColumnSortMode.NotSortable;
						dgvList.Columns[addColumnIndex].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
						// Time columns are wider than value columns to fit the "yyyy-MM-dd
						// HH:mm:ss" text.
						dgvList.Columns[addColumnIndex].Width = 120;
					}
				}
				// MAXピーク
				else if (x == 1)
				{
					// MAXピーク値
					addColumnIndex = dgvList.Columns.Count;
					dgvList.Columns.Add(string.Format("{0}{1}", MAX_PEAK, index + 1), LABEL_MAX_PEAK);
					dgvList.Columns[addColumnIndex].HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
					dgvList.Columns[addColumnIndex].SortMode = DataGridViewColumnSortMode.NotSortable;
					dgvList.Columns[addColumnIndex].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
					dgvList.Columns[addColumnIndex].Width = 80;
					// MAXピーク発生時刻
					if (timeAppend)
					{
						addColumnIndex = dgvList.Columns.Count;
						dgvList.Columns.Add(string.Format("{0}{1}", MAX_TIME, index + 1), LABEL_MAX_TIME);
						this.dgvList.Columns[addColumnIndex].HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
						dgvList.Columns[addColumnIndex].SortMode = DataGridViewColumnSortMode.NotSortable;
						dgvList.Columns[addColumnIndex].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
						dgvList.Columns[addColumnIndex].Width = 120;
					}
				}
			}

			//----------------------------
			// ヘッダセルの追加
			//----------------------------
			this.dgvList.MultipleHeaderCells.Add(mhc);
		}

		/// <summary>
		/// 表示文字列取得
		/// </summary>
		/// <param name="value">値</param>
		/// <param name="pw336XUnit">単位データ</param>
		/// <param name="thd">THD値</param>
		/// <returns>文字列</returns>
		private string GetTextValue(float value, PW336XBarVectListCommon.PW336XUnit pw336XUnit, bool thd = false)
		{
			// 値チェック
			if (value == float.MinValue)
			{
				// float.MinValue marks a missing value and shows as a blank cell.
				return string.Empty;
			}

			// 値判定
			if (!PW336XManager.GetInstance().IsValueValidate(value))
			{
				// Values the manager rejects also show blank rather than as a number.
				return string.Empty;
			}

			// THD値以外で単位の補正
			if (!thd && pw336XUnit.SupplementaryUnit != 0.0)
			{
				// Harmonic values are scaled by the supplementary unit unless it is zero, which
				// leaves them unscaled.
				value = (float)(value * pw336XUnit.SupplementaryUnit);
			}

			// 値表示
			string str;
			// With zero decimals the magnitude is cast to int, which truncates: 12.7 shows as
			// "12".
			if (pw336XUnit.MeasureDecimals == 0)
			{
				// 整数
				str = string.Format("{0}", (int)Math.Abs(value));
			}
			else
			{
				// 小数
				string fmt = "0." + new string('0', pw336XUnit.MeasureDecimals);
				// Two decimals build the format "0.00", so 3.14159 shows as "3.14".
				str = Math.Abs(value).ToString(fmt);
			}
			// マイナス記号追加
			if (value < 0) { str = "-" + str; }
			// The sign is added after formatting the magnitude, so -0.004 with two decimals gives
			// "-0.00".
			return str;
		}

		/// <summary>
		/// 日時表示テキストの作成
		/// </summary>
		/// <param name="dateTime">日時</param>
		/// <returns>表示テキスト</returns>
		private string GetDateValue(DateTime dateTime)
		{
			// DateTime.MinValue marks a missing time and shows as a blank cell.
			if (dateTime == DateTime.MinValue)
			{
				return string.Empty;
			}

			// Invariant culture keeps the fixed date format regardless of the user's locale.
			return dateTime.ToString(DATE_TIME_FMT, CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// 事象発生時刻表示チェック
		/// </summary>
		/// <param name="sender">sender</param>
		/// <param name="e">イベント引数</param>
		private void ChkEventTime_CheckedChanged(object sender, EventArgs e)
		{
			// Only the channel columns and their captions are rebuilt; the row count and the order
			// column stay.
			MakeHeaderCell(this.chkEventTime.Checked);
			// Repainting makes the virtual grid request the values for the new columns.
			this.dgvList.Refresh();
		}

		/// <summary>
		/// リストコピーボタン押下
		/// </summary>
		/// <param name="sender">sender</param>
		/// <param name="e">イベント引数</param>
		private void BtnListCopy_Click(object sender, EventArgs e)
		{
			string str = GetGridData();
			Clipboard.SetText(str);
		}

		/// <summary>
		/// グリッドデータを返却
		/// </summary>
		/// <returns>データ文字列</returns>
		private string GetGridData()
		{
			StringBuilder stb = new StringBuilder(1024);

			// データ名
			stb.AppendLine(Resources.TS_TXT_LABEL_CLIPBOARD_DATANAME + "," + this.dataName);
			// 期間
			stb.AppendLine(Resources.TS_TXT_LABEL_CLIPBOARD_DATETIME_RANGE + "," + GetDateValue(hPeakLevelData.StartTime) + " - " + GetDateValue(hPeakLevelData.EndTime));
			// 空行
			stb.AppendLine();
			// マルチヘッダセル
			for (int i = 0; i < this.dgvList.MultipleHeaderCells.Count; ++i)
			{
				stb.Append(this.dgvList.MultipleHeaderCells[i].Text);
				if (i != this.dgvList.MultipleHeaderCells.Count - 1)
				{
					// Each caption is followed by as many commas as the columns it spans, so the
					// next caption lines up with its first column; for example, a channel spanning
					// 4 columns adds 4 commas. The last caption gets none.
					stb.Append(',', this.dgvList.MultipleHeaderCells[i].ColumnSpan);
				}
			}
			// 改行
			stb.AppendLine();
			// ヘッダ行
			for (int x = 0; x < this.dgvList.ColumnCount; ++x)
			{
				// The second header row uses each column's own caption, such as "Avg Peak"; the
				// order column's caption is empty.
				stb.Append(this.dgvList.Columns[x].HeaderText);
				if (x != this.dgvList.ColumnCount - 1) { stb.Append(','); }
			}
			// 改行
			stb.AppendLine();
			// データ行
			for (int y = 0; y < this.dgvList.RowCount; ++y)
			{
				for (int x = 0; x < this.dgvList.ColumnCount; ++x)
				{
					if (x != 0) { stb.Append(","); }
					// In virtual mode reading Value raises CellValueNeeded, so the copied text is
					// the same formatted text the grid shows, including columns scrolled out of
					// view.
					stb.Append(this.dgvList[x, y].Value);
				}
				stb.AppendLine();
			}

			return stb.ToString();
		}
		#endregion
	}
}
