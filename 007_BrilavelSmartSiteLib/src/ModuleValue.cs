using System;
using Microsoft.VisualBasic.CompilerServices;

namespace Brilavel.SmartSite.Lib
{
    /// <summary>
    /// Unit prefixes and the formatting of measured values. An exponent index selects a prefix
    /// of ExpStringArray; index 4 is the base unit (exponent 0) and each step is a factor of
    /// 1000, so index 3 is milli (-3) and index 5 kilo (3).
    /// </summary>
    [StandardModule]
    public static class ModuleValue
    {
        private const int BaseIndex = 4;

        public static string[] ExpStringArray = new string[] { "p", "n", "μ", "m", " ", "k", "M", "G" };

        /// <summary>The prefix of an exponent index.</summary>
        public static string ExpString(int index)
        {
            return ExpStringArray[index];
        }

        /// <summary>The exponent (power of ten) of an exponent index.</summary>
        public static int ToExpReal(int index)
        {
            return (index - BaseIndex) * 3;
        }

        /// <summary>The exponent index of an exponent (power of ten).</summary>
        public static int ToExpIndex(int exp)
        {
            return BaseIndex + (int)Math.Floor(exp / 3.0);
        }

        /// <summary>The prefix of an exponent (power of ten); a blank for the base unit.</summary>
        public static string ToExpString(int exp)
        {
            int index = ToExpIndex(exp);
            if (index < 0 || index >= ExpStringArray.Length) return " ";
            return ExpStringArray[index];
        }

        /// <summary>
        /// value expressed in units of 10^exp, rounded to dgt decimals (a negative dgt leaves it
        /// unrounded).
        /// </summary>
        public static double FormatValue(double value, int exp, int dgt)
        {
            double v = value / Math.Pow(10, exp);
            if (dgt >= 0)
                v = Math.Round(v, Math.Min(dgt, 15), MidpointRounding.AwayFromZero);
            return v;
        }

        /// <summary>FormatValue as text with dgt decimals.</summary>
        public static string FormatValueString(double value, int exp, int dgt)
        {
            double v = FormatValue(value, exp, dgt);
            if (dgt >= 0)
                return v.ToString("F" + dgt);
            return v.ToString();
        }
    }
}
