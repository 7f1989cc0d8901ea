/*
 * Serves as its own format provider and custom formatter for string.Format. Null arguments become
 * empty text, IFormattable values that have a format string are formatted with the invariant
 * culture, and all other values use ToString.
 */
using System;

namespace BRILAVEL.GENNECT.Communication.XUtility
{
    /// <summary>
    /// ロギング値の書式(値の文字列をそのまま返す)
    /// </summary>
    public class GennectLoggingFormatter : IFormatProvider, ICustomFormatter
    {
        public object GetFormat(Type formatType)
        {
            return formatType == typeof(ICustomFormatter) ? this : null;
        }

        public string Format(string format, object arg, IFormatProvider formatProvider)
        {
            if (arg == null)
            {
                return string.Empty;
            }
            var formattable = arg as IFormattable;
            if (formattable != null && !string.IsNullOrEmpty(format))
            {
                // For example, {0:F2} with 1.5 yields "1.50" whatever the current culture's
                // decimal separator is.
                return formattable.ToString(format, System.Globalization.CultureInfo.InvariantCulture);
            }
            return arg.ToString();
        }
    }
}
