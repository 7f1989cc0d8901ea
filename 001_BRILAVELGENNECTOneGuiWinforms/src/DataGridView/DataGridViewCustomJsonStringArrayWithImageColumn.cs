/*
 * Provides a grid column whose cells draw the badge image before each comma-separated part of the
 * formatted value, and show watermark text when the value is empty. The constructor replaces the
 * inherited template with a DataGridViewCustomJsonStringArrayWithImageCell and then sets the
 * JsonStringArrayFormatter and the "csv" format again, because the new template has its own style.
 * BadgeImage, ImageAreaWidthHeight and WatermarkText keep no state in the column. Each one reads
 * and writes the template, so cells cloned from the template get the values.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	public class DataGridViewCustomJsonStringArrayWithImageColumn :
		DataGridViewJsonStringArrayColumn
	{
		[Description("Set or get the badge image that displays ahead of each text.")]
		[Category("Miscellaneous")]
		[DefaultValue(null)]
		public Image BadgeImage
		{
			get
			{
				// Each accessor throws InvalidOperationException if the template has been replaced
				// by another cell type, instead of returning a default.
				var template = CellTemplate as DataGridViewCustomJsonStringArrayWithImageCell;
				if (template is null)
				{
					throw new System.InvalidOperationException("Type of 'DataGridViewCustomJsonStringArrayWithImageCell' is required as a cell template instance.");
				}

				return template.BadgeImage;
			}
			set
			{
				// The comparison goes through the getter, so a wrong template type already throws
				// here, and setting the same reference again does nothing.
				if( BadgeImage == value) {
					return;
				}

				var template = CellTemplate as DataGridViewCustomJsonStringArrayWithImageCell;
				if (template is null)
				{
					throw new System.InvalidOperationException("Type of 'DataGridViewCustomJsonStringArrayWithImageCell' is required as a cell template instance.");
				}

				// Only the template changes, and no existing row cells are walked. Cells that
				// already exist keep the image they were cloned with.
				template.BadgeImage = value;
			}
		}

		[Description("Set or get the height and width of the square area that displays the badge image.")]
		[Category("Miscellaneous")]
		[DefaultValue(12)]
		public int ImageAreaWidthHeight
		{
			get
			{
				var template = CellTemplate as DataGridViewCustomJsonStringArrayWithImageCell;
				if (template is null)
				{
					throw new System.InvalidOperationException("Type of 'DataGridViewCustomJsonStringArrayWithImageCell' is required as a cell template instance.");
				}

				return template.ImageAreaWidthHeight;
			}
			set
			{
				if (ImageAreaWidthHeight == value) {
					return;
				}

				var template = CellTemplate as DataGridViewCustomJsonStringArrayWithImageCell;
				if (template is null)
				{
					throw new System.InvalidOperationException("Type of 'DataGridViewCustomJsonStringArrayWithImageCell' is required as a cell template instance.");
				}

				// The cell shrinks this size to fit the inner height when it paints. For example,
				// 20 in a row whose area is 14 pixels high after borders and the 1-pixel margins
				// draws in a 14×14 square.
				template.ImageAreaWidthHeight = value;
			}
		}

		[Description("Set or get the text that displays as the watermark text.")]
		[Category("Miscellaneous")]
		[DefaultValue("")]
		public string WatermarkText
		{
			get
			{
				DataGridViewCustomJsonStringArrayWithImageCell? cell = CellTemplate as DataGridViewCustomJsonStringArrayWithImageCell;

				if (cell is null)
				{
					throw new System.InvalidOperationException("Type of 'DataGridViewCustomJsonStringArrayWithImageCell' is required as a cell template instance.");
				}

				return cell.WatermarkText;
			}
			set
			{
				if (WatermarkText == value)
				{
					return;
				}

				DataGridViewCustomJsonStringArrayWithImageCell? cell = CellTemplate as DataGridViewCustomJsonStringArrayWithImageCell;

				if (cell is null)
				{
					throw new System.InvalidOperationException("Type of 'DataGridViewCustomJsonStringArrayWithImageCell' is required as a cell template instance.");
				}

				cell.WatermarkText = value;
			}
		}

		public DataGridViewCustomJsonStringArrayWithImageColumn()
			: base()
		{
			// The style lines below must come after this assignment, or they would set up the
			// discarded template.
			CellTemplate = new DataGridViewCustomJsonStringArrayWithImageCell();
			CellTemplate.Style.FormatProvider = JsonStringArrayFormatter.Default;
			CellTemplate.Style.Format = "csv";
		}
	}
}
