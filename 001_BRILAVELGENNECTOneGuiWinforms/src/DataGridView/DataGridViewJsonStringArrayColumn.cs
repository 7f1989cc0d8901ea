/*
 * A text box column whose template cell formats values with JsonStringArrayFormatter.Default and
 * the "csv" format. DataGridViewCustomJsonStringArrayWithImageColumn derives from it and swaps the
 * template.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	public class DataGridViewJsonStringArrayColumn : DataGridViewTextBoxColumn
	{
		public override DataGridViewCell CellTemplate
		{
			get => base.CellTemplate;
		}

		public DataGridViewJsonStringArrayColumn() : base()
		{
			CellTemplate = new DataGridViewJsonStringArrayCell();
			CellTemplate.Style.FormatProvider = JsonStringArrayFormatter.Default;
			CellTemplate.Style.Format = "csv";
		}
	}
}
