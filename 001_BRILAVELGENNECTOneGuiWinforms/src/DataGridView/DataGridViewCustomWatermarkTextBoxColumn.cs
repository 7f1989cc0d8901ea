/*
 * A text box column that passes WatermarkText to its DataGridViewCustomWatermarkTextBoxCell
 * template. Once the column is in a grid, it also passes the text to the matching cell of every
 * existing row.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	public class DataGridViewCustomWatermarkTextBoxColumn : DataGridViewTextBoxColumn
	{
		[Description("Set or get the text that displays as the watermark text.")]
		[Category("Miscellaneous")]
		[DefaultValue("")]
		public string WatermarkText
		{
			get
			{
				var cell = CellTemplate as DataGridViewCustomWatermarkTextBoxCell;

				if (cell is null)
				{
					throw new InvalidOperationException($"Type of '{nameof(DataGridViewCustomWatermarkTextBoxCell)}' is required as a cell template instance.");
				}

				return cell.WatermarkText;
			}
			set
			{
				// The getter throws InvalidOperationException when the template is another type,
				// so that check runs before anything is written.
				if (WatermarkText == value)
				{
					return;
				}

				((DataGridViewCustomWatermarkTextBoxCell)CellTemplate).WatermarkText = value;

				if (DataGridView is null)
				{
					return;
				}

				var rows = DataGridView.Rows;
				int maxCount = rows?.Count ?? 0;

				for (int i = 0; i < maxCount; ++i)
				{
					// SharedRow reads the row without unsharing it, so updating the text does not
					// force each shared row to become its own instance.
					var row = rows!.SharedRow(i);
					if (row is not null)
					{
						if (Index >= 0 && Index < row.Cells.Count)
						{
							var cell = row.Cells[Index] as DataGridViewCustomWatermarkTextBoxCell;
							if (cell is not null)
							{
								cell.WatermarkText = value;
							}
						}
					}
				}
			}
		}

		public DataGridViewCustomWatermarkTextBoxColumn() : base()
		{
			CellTemplate = new DataGridViewCustomWatermarkTextBoxCell();
		}
	}
}
