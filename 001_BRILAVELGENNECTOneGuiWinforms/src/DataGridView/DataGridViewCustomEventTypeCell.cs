using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
    /// <summary>
    /// Watermark text box cell that displays through the style's ICustomFormatter when one is
    /// set (CloudEventTypeFormatter in DataGridViewCustomEventTypeColumn).
    /// </summary>
    public class DataGridViewCustomEventTypeCell : DataGridViewCustomWatermarkTextBoxCell
    {
        protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle, TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
        {
            if (cellStyle?.FormatProvider is ICustomFormatter formatter)
            {
                return formatter.Format(cellStyle.Format, value, cellStyle.FormatProvider);
            }

            return base.GetFormattedValue(value, rowIndex, ref cellStyle, valueTypeConverter, formattedValueTypeConverter, context);
        }
    }
}
