/*
 * Shows an image found by looking up the cell's string value in a dictionary of status images.
 * Null, DBNull and values with no entry show no image.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	public class DataGridViewCustomStringStatusImageCell : DataGridViewImageCell
	{
		public override Type ValueType
		{
			get => base.ValueType;
		}

		public override object DefaultNewRowValue
		{
			get => string.Empty;
		}

		/// <summary>
		/// The dictionary is shared by reference: the column passes in its own, and Clone copies
		/// the reference. Every cell of the column therefore sees later changes to it.
		/// </summary>
		public Dictionary<string, Image> StatusImages { get; private set; }

		public DataGridViewCustomStringStatusImageCell() : base()
		{
			ValueType = typeof(string);
		}

		internal DataGridViewCustomStringStatusImageCell(Dictionary<string, Image> statusImages)
			: base()
		{
			ValueType = typeof(string);
			StatusImages = statusImages;
		}

		public override object Clone()
		{
			DataGridViewCustomStringStatusImageCell cloned = (DataGridViewCustomStringStatusImageCell)base.Clone();

			cloned.StatusImages = StatusImages;

			return cloned;
		}
		protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle, TypeConverter? valueTypeConverter, TypeConverter? formattedValueTypeConverter, DataGridViewDataErrorContexts context)
		{
			// A null or database-null value shows no image.
			if (value is null || value is DBNull)
			{
				return null;
			}

			Image? image = null;
			// The value is cast to string, which matches the string ValueType that both
			// constructors set. A key with no entry gives null.
			if (StatusImages.ContainsKey((string)value))
			{
				image = StatusImages[(string)value];
			}

			return image;
		}
	}
}
