using System;
using System.Collections.Generic;
using System.Globalization;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// Number formatter of the time-series views and CSV output. Besides the standard numeric
    /// formats it reads "G&lt;n&gt;&lt;prefix&gt;" and "E&lt;n&gt;&lt;prefix&gt;": the value is
    /// divided by the SI prefix (k, M, m, u ...), G with n &gt; 0 keeps n significant digits,
    /// G with n &lt;= 0 keeps -n decimals, E keeps n decimals of the mantissa (six without n)
    /// and a signed exponent of two digits or more, e.g. "1.9557E+01".
    /// </summary>
    public class TimeSeriesFormatter : IFormatProvider, ICustomFormatter
    {
        private static readonly Dictionary<string, double> Prefixes = new Dictionary<string, double>()
        {
            { "f", 1e-15 }, { "p", 1e-12 }, { "n", 1e-9 }, { "u", 1e-6 }, { "μ", 1e-6 }, { "m", 1e-3 },
            { "k", 1e3 }, { "M", 1e6 }, { "G", 1e9 }, { "T", 1e12 },
        };

        /// <summary>Decimal point: period.</summary>
        public static readonly TimeSeriesFormatter Default = new TimeSeriesFormatter(CultureInfo.InvariantCulture);

        /// <summary>CSV with a decimal comma.</summary>
        public static readonly TimeSeriesFormatter CsvDecimalComma = new TimeSeriesFormatter(new CultureInfo("fr-FR", false) { NumberFormat = { NumberDecimalSeparator = ",", NumberGroupSeparator = "" } });

        /// <summary>CSV with a decimal period.</summary>
        public static readonly TimeSeriesFormatter CsvDecimalPeriod = new TimeSeriesFormatter(CultureInfo.InvariantCulture);

        /// <summary>Culture used for the numbers.</summary>
        public CultureInfo CultureInformation { get; }

        public TimeSeriesFormatter(CultureInfo culture)
        {
            this.CultureInformation = culture;
        }

        public object GetFormat(Type formatType)
        {
            if (formatType == typeof(ICustomFormatter))
            {
                return this;
            }
            return this.CultureInformation.GetFormat(formatType);
        }

        public string Format(string format, object arg, IFormatProvider formatProvider)
        {
            if (arg == null)
            {
                return string.Empty;
            }
            if (string.IsNullOrEmpty(format) || !(arg is IConvertible) || arg is string || arg is DateTime)
            {
                return arg is IFormattable f ? f.ToString(format, this.CultureInformation) : arg.ToString();
            }

            char kind = char.ToUpperInvariant(format[0]);
            if (kind != 'G' && kind != 'E')
            {
                return ((IFormattable)arg).ToString(format, this.CultureInformation);
            }

            int pos = 1;
            if (pos < format.Length && (format[pos] == '-' || format[pos] == '+'))
            {
                pos++;
            }
            while (pos < format.Length && char.IsDigit(format[pos]))
            {
                pos++;
            }
            string digits = format.Substring(1, pos - 1);
            string prefix = format.Substring(pos);
            double value = Convert.ToDouble(arg, CultureInfo.InvariantCulture);
            if (prefix.Length > 0 && Prefixes.TryGetValue(prefix, out double factor))
            {
                value /= factor;
            }
            else if (prefix.Length > 0)
            {
                return ((IFormattable)arg).ToString(format, this.CultureInformation);
            }

            int n = 0;
            bool hasDigits = digits.Length > 0 && digits != "-" && digits != "+" && int.TryParse(digits, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out n);
            string text;
            if (kind == 'E')
            {
                int decimals = hasDigits ? Math.Max(n, 0) : 6;
                text = value.ToString((decimals > 0 ? "0." + new string('0', decimals) : "0") + "E+00", this.CultureInformation);
            }
            else if (hasDigits && n <= 0)
            {
                text = value.ToString("F" + (-n).ToString(CultureInfo.InvariantCulture), this.CultureInformation);
            }
            else
            {
                text = value.ToString("G" + (hasDigits ? n.ToString(CultureInfo.InvariantCulture) : string.Empty), this.CultureInformation);
            }
            return text + prefix;
        }
    }
}
