/*
 * Provides an image column whose cells map string status values to images through one dictionary
 * that the column owns.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	public class DataGridViewCustomStringStatusImageColumn : DataGridViewImageColumn
	{
		public override DataGridViewCell CellTemplate
		{
			get => base.CellTemplate;
		}

		[Description("Get the dictionary of status values and status images.")]
		[Category("Miscellaneous")]
		public Dictionary<string, Image> StatusImages { get; private set; } = new Dictionary<string, Image>();

		public DataGridViewCustomStringStatusImageColumn() : base()
		{
			// Because the template gets the dictionary itself, callers can fill StatusImages after
			// construction and the change still reaches every cell.
			CellTemplate = new DataGridViewCustomStringStatusImageCell(StatusImages);
			ValueType = CellTemplate.ValueType;
		}
	}
}
