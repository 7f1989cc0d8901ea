using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Newtonsoft.Json;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
    /// <summary>
    /// Formats a JSON string array ("[\"a\",\"b\"]") for display; format "csv" joins the items
    /// with ", ". A value that is no JSON array is shown as it is.
    /// </summary>
    public class JsonStringArrayFormatter : IFormatProvider, ICustomFormatter
    {
        public static readonly JsonStringArrayFormatter Default = new JsonStringArrayFormatter();

        public object GetFormat(Type formatType)
        {
            return formatType == typeof(ICustomFormatter) ? this : null;
        }

        public string Format(string format, object arg, IFormatProvider formatProvider)
        {
            if (arg == null || arg == DBNull.Value)
            {
                return string.Empty;
            }
            string text = arg.ToString();
            List<string> items;
            try
            {
                items = JsonConvert.DeserializeObject<List<string>>(text);
            }
            catch (JsonException)
            {
                return text;
            }
            if (items == null)
            {
                return string.Empty;
            }
            string separator = string.Equals(format, "csv", StringComparison.OrdinalIgnoreCase) ? ", " : " ";
            return string.Join(separator, items.Where(x => !string.IsNullOrEmpty(x)));
        }
    }

    /// <summary>
    /// Formats a size in bytes with a unit (B, KB, MB, GB, TB); format "fsN" gives N decimals.
    /// </summary>
    public class FileSizeFormatter : IFormatProvider, ICustomFormatter
    {
        public static readonly FileSizeFormatter Default = new FileSizeFormatter();

        private static readonly string[] Units = { "B", "KB", "MB", "GB", "TB" };

        public object GetFormat(Type formatType)
        {
            return formatType == typeof(ICustomFormatter) ? this : null;
        }

        public string Format(string format, object arg, IFormatProvider formatProvider)
        {
            if (arg == null || arg == DBNull.Value)
            {
                return string.Empty;
            }
            double size;
            if (!double.TryParse(Convert.ToString(arg, CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, out size))
            {
                return arg.ToString();
            }
            int decimals = 0;
            if (format != null && format.StartsWith("fs", StringComparison.OrdinalIgnoreCase))
            {
                int.TryParse(format.Substring(2), out decimals);
            }
            int unit = 0;
            while (Math.Abs(size) >= 1024 && unit < Units.Length - 1)
            {
                size /= 1024;
                unit++;
            }
            // bytes are whole numbers
            return (unit == 0 ? size.ToString("0", CultureInfo.CurrentCulture) : size.ToString("F" + decimals, CultureInfo.CurrentCulture)) + " " + Units[unit];
        }
    }

    /// <summary>
    /// Formats the event type of a cloud record for display: a JSON string array of types is
    /// shown comma-separated, any other value as its text.
    /// </summary>
    public class CloudEventTypeFormatter : IFormatProvider, ICustomFormatter
    {
        public static readonly CloudEventTypeFormatter Default = new CloudEventTypeFormatter();

        public object GetFormat(Type formatType)
        {
            return formatType == typeof(ICustomFormatter) ? this : null;
        }

        public string Format(string format, object arg, IFormatProvider formatProvider)
        {
            return JsonStringArrayFormatter.Default.Format("csv", arg, formatProvider);
        }
    }
}
