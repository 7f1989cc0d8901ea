/*
 * A text box column whose template cell formats values through FileSizeFormatter.Default with the
 * "fs2" format. Cells cloned from the template inherit that style.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	public class DataGridViewFileSizeColumn: DataGridViewTextBoxColumn
	{
		public override DataGridViewCell CellTemplate
		{
			get => base.CellTemplate;
		}

		public DataGridViewFileSizeColumn() : base()
		{
			CellTemplate = new DataGridViewFileSizeCell();
			CellTemplate.Style.FormatProvider = FileSizeFormatter.Default;
			CellTemplate.Style.Format = "fs2";
		}
	}
}
