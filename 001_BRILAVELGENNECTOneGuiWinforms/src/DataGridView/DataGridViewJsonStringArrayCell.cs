/*
 * A text box cell that hands formatting to an ICustomFormatter on the cell style, such as the
 * JsonStringArrayFormatter its column sets, and falls back to standard formatting otherwise.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
    public class DataGridViewJsonStringArrayCell : DataGridViewTextBoxCell
    {
        public DataGridViewJsonStringArrayCell() : base()
        {

        }

        public override object Clone()
        {
			return base.Clone();
        }

        protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle, TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
        {
            // If there is no provider, or the provider is not an ICustomFormatter, the base class
            // formats the value with its type converters and NullValue.
            if( cellStyle?.FormatProvider is not null) {
                if (cellStyle?.FormatProvider is ICustomFormatter)
                {
                    return (cellStyle.FormatProvider as ICustomFormatter)?.Format(cellStyle.Format, value, cellStyle.FormatProvider);
                }
            }

            return base.GetFormattedValue(value, rowIndex, ref cellStyle, valueTypeConverter, formattedValueTypeConverter, context);
        }
    }
}
