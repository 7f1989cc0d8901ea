/*
 * A boolean cell drawn as a centered radio button. Selecting one cell clears every other cell that
 * shares its column's GroupName, across all rows and all such columns. A click reaches
 * UpdateRadioButonValues through OnClick, which respects the column's IsClickActionDisabled, or
 * through PerformClickAction, which does not check it. Both stop early for read-only cells,
 * negative indices, or a column that is not a DataGridViewRadioButtonColumn. Values are read
 * through Val, so anything that does not convert to true counts as unselected.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	/// <summary>
	/// Impl Reference.: https://stackoverflow.com/questions/41803443/how-to-add-radio-buttons-into-a-datagridview
	/// </summary>
	/// <see href="https://stackoverflow.com/questions/41803443/how-to-add-radio-buttons-into-a-datagridview"/>
	public class DataGridViewRadioButtonCell : DataGridViewCell
	{
		// Size of radio button, maybe ignored if the unit size of DataGrdievw is smaller than this size. Ignored due to bug or mis-spec at minimized in a unit.
		private const int RADIO_SIZE = 16;
		public override object DefaultNewRowValue => false;
		/// <summary>
		/// The type is fixed to bool, and assigning it throws InvalidOperationException.
		/// </summary>
		public override Type ValueType
		{
			get
			{
				return typeof(bool);
			}
			set
			{
				throw new InvalidOperationException();
			}
		}
		public override Type? FormattedValueType => typeof(bool);
		public DataGridViewRadioButtonCell() : base()
		{
			Value = false;
		}

		public override object Clone()
		{
			return base.Clone() as DataGridViewRadioButtonCell;
		}

		/// <summary>
		/// The base click event is raised first, so handlers run even when the cell is read-only
		/// and no value changes.
		/// </summary>
		public void PerformClickAction()
		{
			var args = new DataGridViewCellEventArgs(ColumnIndex, RowIndex);
			base.OnClick(args);

			if (ReadOnly)
			{
				return;
			}

			if (args.ColumnIndex < 0 || args.RowIndex < 0)
			{
				return;
			}

			if (!(DataGridView.Columns[args.ColumnIndex] is DataGridViewRadioButtonColumn radioColumn))
			{
				return;
			}

			UpdateRadioButonValues(args.ColumnIndex, args.RowIndex);

		}

		protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle, TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
		{
			return Val(value);
		}

		protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates cellState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
		{
			// The content is drawn below; the base cell is asked for no content (Mono's base cell would
			// draw the bool as text and fails on it).
			base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText,
						cellStyle, advancedBorderStyle, paintParts & ~(DataGridViewPaintParts.ContentForeground | DataGridViewPaintParts.ContentBackground));

			// Background paints.
			if ((paintParts & DataGridViewPaintParts.Background) == DataGridViewPaintParts.Background)
			{
				// The selection state picks the fill color. The fill covers the whole cellBounds,
				// including the border the base call drew, so the border is painted again after
				// it.
				SolidBrush cellBackground = new SolidBrush((cellState & DataGridViewElementStates.Selected) != 0 ? cellStyle.SelectionBackColor : cellStyle.BackColor);
				graphics.FillRectangle(cellBackground, cellBounds);
				cellBackground.Dispose();
			}

			// Border paints.
			if ((paintParts & DataGridViewPaintParts.Border) == DataGridViewPaintParts.Border)
			{
				PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);
			}

			// Radio buttons are bigger than cell then ignore.
			if (cellBounds.Width < RADIO_SIZE || cellBounds.Height < RADIO_SIZE)
			{
				return;
			}
			// This centers the 16-pixel square: a 40×20 cell at (0,0) puts the square at (12,2).
			var radioAreaRect = new Rectangle(
				new Point(
					cellBounds.Left + (cellBounds.Width - RADIO_SIZE) / 2,
					cellBounds.Top + (cellBounds.Height - RADIO_SIZE) / 2),
				new Size(RADIO_SIZE, RADIO_SIZE)
				);

			bool val = Val(value);
			ControlPaint.DrawRadioButton(graphics, radioAreaRect, val ? ButtonState.Checked : ButtonState.Inactive);
		}

		protected override void OnClick(DataGridViewCellEventArgs e)
		{
			base.OnClick(e);

			if (ReadOnly)
			{
				return;
			}

			if (e.ColumnIndex < 0 || e.RowIndex < 0)
			{
				return;
			}

			if (!(DataGridView.Columns[e.ColumnIndex] is DataGridViewRadioButtonColumn radioColumn))
			{
				return;
			}

			// The column only accepts true while the grid is in FullRowSelect mode. Here the flag
			// blocks clicks, while PerformClickAction still selects.
			if (radioColumn.IsClickActionDisabled)
			{
				return;
			}

			UpdateRadioButonValues(e.ColumnIndex, e.RowIndex);
		}

		/// <summary>
		/// Conversion uses Convert.ToBoolean, so true, "True" or 1 select. Null, DBNull and values
		/// it rejects, such as "yes", count as false instead of throwing.
		/// </summary>
		private static bool Val(object v)
		{
			try
			{
				if (Convert.IsDBNull(v) || v == null)
				{
					return false;
				}
				else
				{
					return Convert.ToBoolean(v);
				}
			}
			catch (Exception)
			{
				return false;
			}
		}

		/// <summary>
		/// Goes through each radio column with the clicked column's GroupName and sets a cell true
		/// only when it is in both the clicked column and the clicked row. For a group of columns A
		/// and B, clicking B in row 2 leaves B2 as the only true cell in both columns.
		/// </summary>
		private void UpdateRadioButonValues(int columnIndex, int rowIndex)
		{
			if (columnIndex < 0 || rowIndex < 0)
			{
				return;
			}

			if (!(DataGridView.Columns[columnIndex] is DataGridViewRadioButtonColumn clickedRadioColumn))
			{
				return;
			}

			var clickedRow = DataGridView.Rows[rowIndex];
			if (clickedRow is null)
			{
				return;
			}

			// Update the value of radio button and notify.
			foreach (DataGridViewColumn column in DataGridView.Columns)
			{
				bool currentGroupLeftISelect = false;
				bool isSameGroup = false;

				if (column is DataGridViewRadioButtonColumn segmentedColumn)
				{
					if (segmentedColumn.GroupName != clickedRadioColumn.GroupName) continue;

					currentGroupLeftISelect = (segmentedColumn.Index == clickedRadioColumn.Index);

					foreach (DataGridViewRow row in DataGridView.Rows)
					{
						var cell = row.Cells[segmentedColumn.Index];

						isSameGroup = (row.Index == clickedRow.Index);

						var selected = Val(cell.Value);
						var newSelected = currentGroupLeftISelect && isSameGroup;

						// Only cells whose value actually changes are written, invalidated and
						// marked dirty, so unchanged cells raise no change notification.
						if (selected != newSelected)
						{
							cell.Value = newSelected;

							DataGridViewCellEventArgs eventArgs = new DataGridViewCellEventArgs(columnIndex, rowIndex);
							RaiseCellValueChanged(eventArgs);

							DataGridView.InvalidateCell(cell);
							DataGridView.NotifyCurrentCellDirty(true);
						}
					}
				}
			}
		}
	}
}
