/*
 * Provides numeric helpers for time-series import: turning timestamps into tick counts, comparing
 * floating-point values within a relative tolerance, and widening a value range by a margin. The
 * ordered comparisons all call IsEqual first, so values within tolerance count as equal and never
 * as greater or smaller. The GetExtendedUpperLower overloads share one pattern. They return a
 * default of +1/−1 for sentinel, NaN or infinite bounds, pad a single-point range by ±1, and
 * otherwise pad by a fraction of the span. When the channel's scaling is on, they apply its rate
 * and offset first.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Utility
{
    using System;
    using System.Globalization;
    using System.Linq;
    using BRILAVEL.GENNECT.One.TimeSeries.Model;

    /// <summary>
    /// Filter Utility
    /// </summary>
    public static class FilterUtility
    {
        #region Time Serial

        /// <summary>
        /// Get Time Serial From String
        /// </summary>
        /// <param name="time"></param>
        /// <returns></returns>
        public static long GetTimeSerial(string time)
        {
            // DateTime.MinValue.Ticks is 0, so a string that cannot be parsed, including null,
            // gives 0 rather than throwing.
            long serial = DateTime.MinValue.Ticks;

            DateTime timeParsed;
            // Parsing uses the invariant culture, so "2020-01-02 03:04:05" is read the same way on
            // every machine, whatever the OS locale is.
            if (!DateTime.TryParse(time, CultureInfo.InvariantCulture, DateTimeStyles.None, out timeParsed))
            {
                return serial;
            }

            serial = timeParsed.Ticks;
            return serial;
        }

        /// <summary>
        /// Get Time Serial from DateTime
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public static long GetTimeSerial(DateTime dt)
        {
            // Ticks are 100-nanosecond units counted from 0001-01-01, so the result of this
            // overload is on the same scale as the string overload.
            return dt.Ticks;
        }
        #endregion

        #region Comparision
        /// <summary>
        /// Is Greater Than
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsGreaterThan(double a, double b, double delta = 1e-9)
        {
            // Near-equal values are ruled out first, so with the default delta, a = 1.0000000001
            // and b = 1.0 return false even though a > b.
            if (IsEqual(a, b, delta))
            {
                return false;
            }
            return a > b;
        }

        /// <summary>
        /// Is Greater Than
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsGreaterThan(float a, float b, float delta = 1e-6f)
        {
            // The float overloads default to a looser delta (1e-6) because float carries about 7
            // significant digits against double's 15–16.
            if (IsEqual(a, b, delta))
            {
                return false;
            }
            return a > b;
        }

        /// <summary>
        /// Is Greater Or Equal  Than
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsGreaterOrEqualThan(double a, double b, double delta = 1e-9)
        {
            // This is the inclusive version: it returns true when the values are within tolerance,
            // and otherwise falls back to a plain a > b.
            if (IsEqual(a, b, delta))
            {
                return true;
            }
            return a > b;
        }

        /// <summary>
        /// Is Greater Or Equal  Than
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsGreaterOrEqualThan(float a, float b, float delta = 1e-6f)
        {
            if (IsEqual(a, b, delta))
            {
                return true;
            }
            return a > b;
        }

        /// <summary>
        /// Is Smaller Than
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsSmallerThan(double a, double b, double delta = 1e-9)
        {
            // As with the greater-than checks, a NaN against an ordinary number is neither equal
            // nor smaller, so this returns false.
            if (IsEqual(a, b, delta))
            {
                return false;
            }
            return a < b;
        }

        /// <summary>
        /// Is Smaller Than
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsSmallerThan(float a, float b, float delta = 1e-6f)
        {
            if (IsEqual(a, b, delta))
            {
                return false;
            }
            return a < b;
        }

        /// <summary>
        /// Is Smaller And Equal Than
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsSmallerOrEqualThan(double a, double b, double delta = 1e-9)
        {
            // This is inclusive: values within tolerance count as smaller-or-equal even when a is
            // slightly above b.
            if (IsEqual(a, b, delta))
            {
                return true;
            }
            return a < b;
        }

        /// <summary>
        /// Is Smaller And Equal Than
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsSmallerOrEqualThan(float a, float b, float delta = 1e-6f)
        {
            if (IsEqual(a, b, delta))
            {
                return true;
            }
            return a < b;
        }

        /// <summary>
        /// Is Equal
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsEqual(double a, double b, double delta = 1e-9)
        {
            // Equality is relative: the difference is divided by |a|+|b|, so the same absolute gap
            // counts as equal for large magnitudes and unequal for small ones.
            double absA = Math.Abs(a);
            double absB = Math.Abs(b);
            // Worked example for the relative case: a = 1.0 and b = 1.0 + 1e-10 give diff 1e-10
            // and a ratio of about 5e-11, which is below 1e-9, so the values are equal.
            double diff = Math.Abs(a - b);

            // Exact equality handles identical values, 0.0 against −0.0, and same-signed
            // infinities before any division is attempted.
            if (a == b)
            {
                return true;
            }
            else if (double.IsNaN(a) && double.IsNaN(b))
            {
                // NaN never equals itself under ==, so two NaNs are treated as equal here
                // explicitly.
                return true;
            }
            else if (a == 0 || b == 0 || absA + absB < 2.2250738585072014e-308)
            {
                // A relative ratio is meaningless when either value is zero or both are below the
                // smallest normal double, so the absolute difference is compared with delta scaled
                // by that tiny constant. For example, 0 against 1e-300 is unequal.
                return diff < (delta * 2.2250738585072014e-308);
            }
            else
            {
                // In every other case the difference relative to |a|+|b| (capped at the largest
                // double) is compared with delta.
                return diff / Math.Min((absA + absB), double.MaxValue) < delta;
            }
        }

        /// <summary>
        /// Is Equal
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public static bool IsEqual(float a, float b, float delta = 1e-6f)
        {
            // This mirrors the double version using float arithmetic and the float range limits.
            float absA = Math.Abs(a);
            float absB = Math.Abs(b);
            float diff = Math.Abs(a - b);

            if (a == b)
            {
                return true;
            }
            else if (float.IsNaN(a) && float.IsNaN(b))
            {
                return true;
            }
            else if (a == 0 || b == 0 || absA + absB < 1.1754944e-38f)
            {
                // The constant is the smallest normal float, so only differences in the subnormal
                // range can pass this absolute test.
                return diff < (delta * 1.1754944e-38f);
            }
            else
            {
                // Summing two large floats can overflow to infinity; capping at float.MaxValue
                // keeps the ratio finite.
                return diff / Math.Min((absA + absB), float.MaxValue) < delta;
            }
        }

        /// <summary>
        /// Get Extended Upper And Lower
        /// </summary>
        public static void GetExtendedUpperLower(ChannelMeta meta, double upper, double lower, double percent, out double upperExtended, out double lowerExtended)
        {
            // The out parameters must be assigned on every path, and +1/−1 is also the fallback
            // range returned for unusable bounds.
            upperExtended = +1;
            lowerExtended = -1;

            // Bounds at the type's extremes, NaN or infinity cannot be padded meaningfully, so the
            // default range is returned instead. The meta argument is not read on this path.
            if (IsEqual(upper, double.MaxValue, 1e-12) ||
                IsEqual(upper, double.MinValue, 1e-12) ||
                IsEqual(lower, double.MaxValue, 1e-12) ||
                IsEqual(lower, double.MinValue, 1e-12) ||
                double.IsNaN(upper) ||
                double.IsNaN(lower) ||
                double.IsInfinity(upper) ||
                double.IsInfinity(lower))
            {
                upperExtended = +1;
                lowerExtended = -1;
                return;
            }

            // U=L
            if (IsEqual(upper, lower, 1e-12))
            {
                // Scaling
                if (meta._Value._Scaling._IsScaling)
                {
                    // Scaling maps raw values linearly (raw × rate + offset) before padding. A
                    // single-point range is then widened by a fixed 1 on each side, in scaled
                    // units.
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;

                    // Max/Min reorder the scaled ends, so a negative rate still yields upper ≥
                    // lower. For example, rate −2 turns 10 and 0 into −20 and 0.
                    upperExtended = Math.Max(upperS, lowerS) + 1;
                    lowerExtended = Math.Min(upperS, lowerS) - 1;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + 1;
                    lowerExtended = Math.Min(upper, lower) - 1;
                }
            }
            // U!=L
            else
            {
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    // The margin is the scaled span times percent. For example, upper 10, lower 0,
                    // rate 2, offset 5 and percent 0.1 give upperS 25, lowerS 5 and delta 2, so
                    // the range is 27 to 3.
                    double delta = Math.Abs((upper - lower) * meta._Value._Scaling._Rate) * percent;

                    upperExtended = Math.Max(upperS, lowerS) + delta;
                    lowerExtended = Math.Min(upperS, lowerS) - delta;
                }
                else
                {
                    // Without scaling, upper 10, lower 0 and percent 0.1 widen the range by 1 on
                    // each side, giving 11 and −1.
                    upperExtended = Math.Max(upper, lower) + Math.Abs(upper - lower) * percent;
                    lowerExtended = Math.Min(upper, lower) - Math.Abs(upper - lower) * percent;
                }
            }
        }

        /// <summary>
        /// Get Extended Upper And Lower
        /// </summary>
        public static void GetExtendedUpperLower(ChannelMeta meta, float upper, float lower, double percent, out double upperExtended, out double lowerExtended)
        {
            upperExtended = +1;
            lowerExtended = -1;

            // The tolerance 1e-12 is a double, so these calls bind to the double IsEqual overload,
            // with the float arguments widened to double.
            if (IsEqual(upper, float.MaxValue, 1e-12) ||
                IsEqual(upper, float.MinValue, 1e-12) ||
                IsEqual(lower, float.MaxValue, 1e-12) ||
                IsEqual(lower, float.MinValue, 1e-12) ||
                float.IsNaN(upper) ||
                float.IsNaN(lower) ||
                float.IsInfinity(upper) ||
                float.IsInfinity(lower))
            {
                upperExtended = +1;
                lowerExtended = -1;
                return;
            }

            // U=L
            if (IsEqual(upper, lower, 1e-12))
            {
                // Scaling
                if (meta._Value._Scaling._IsScaling)
                {
                    // The float bounds are widened to double here, so the results carry float
                    // rounding but no float range limit.
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;

                    upperExtended = Math.Max(upperS, lowerS) + 1;
                    lowerExtended = Math.Min(upperS, lowerS) - 1;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + 1;
                    lowerExtended = Math.Min(upper, lower) - 1;
                }
            }
            // U!=L
            else
            {
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double delta = Math.Abs((upper - lower) * meta._Value._Scaling._Rate) * percent;

                    upperExtended = Math.Max(upperS, lowerS) + delta;
                    lowerExtended = Math.Min(upperS, lowerS) - delta;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + Math.Abs(upper - lower) * percent;
                    lowerExtended = Math.Min(upper, lower) - Math.Abs(upper - lower) * percent;
                }
            }
        }

        /// <summary>
        /// Get Extended Upper And Lower
        /// </summary>
        public static void GetExtendedUpperLower(ChannelMeta meta, long upper, long lower, double percent, out double upperExtended, out double lowerExtended)
        {
            upperExtended = +1;
            lowerExtended = -1;

            // Integer bounds are compared exactly; only the exact MinValue or MaxValue triggers
            // the default range.
            if (upper == long.MaxValue ||
                upper == long.MinValue ||
                lower == long.MaxValue ||
                lower == long.MinValue)
            {
                upperExtended = +1;
                lowerExtended = -1;
                return;
            }

            // U=L
            if (upper == lower)
            {
                // Scaling
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;

                    upperExtended = Math.Max(upperS, lowerS) + 1;
                    lowerExtended = Math.Min(upperS, lowerS) - 1;
                }
                else
                {
                    // Math.Max and Math.Min return a long here; the ±1 is added in long arithmetic
                    // before the result is converted to double.
                    upperExtended = Math.Max(upper, lower) + 1;
                    lowerExtended = Math.Min(upper, lower) - 1;
                }
            }
            // U!=L
            else
            {
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double delta = Math.Abs((upper - lower) * meta._Value._Scaling._Rate) * percent;

                    upperExtended = Math.Max(upperS, lowerS) + delta;
                    lowerExtended = Math.Min(upperS, lowerS) - delta;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + Math.Abs(upper - lower) * percent;
                    lowerExtended = Math.Min(upper, lower) - Math.Abs(upper - lower) * percent;
                }
            }
        }

        /// <summary>
        /// Get Extended Upper And Lower
        /// </summary>
        public static void GetExtendedUpperLower(ChannelMeta meta, int upper, int lower, double percent, out double upperExtended, out double lowerExtended)
        {
            upperExtended = +1;
            lowerExtended = -1;

            // The int overload follows the long one, using int's extremes as the sentinels.
            if (upper == int.MaxValue ||
                upper == int.MinValue ||
                lower == int.MaxValue ||
                lower == int.MinValue)
            {
                upperExtended = +1;
                lowerExtended = -1;
                return;
            }

            // U=L
            if (upper == lower)
            {
                // Scaling
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;

                    upperExtended = Math.Max(upperS, lowerS) + 1;
                    lowerExtended = Math.Min(upperS, lowerS) - 1;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + 1;
                    lowerExtended = Math.Min(upper, lower) - 1;
                }
            }
            // U!=L
            else
            {
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double delta = Math.Abs((upper - lower) * meta._Value._Scaling._Rate) * percent;

                    upperExtended = Math.Max(upperS, lowerS) + delta;
                    lowerExtended = Math.Min(upperS, lowerS) - delta;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + Math.Abs(upper - lower) * percent;
                    lowerExtended = Math.Min(upper, lower) - Math.Abs(upper - lower) * percent;
                }
            }
        }

        /// <summary>
        /// Get Extended Upper And Lower
        /// </summary>
        public static void GetExtendedUpperLower(ChannelMeta meta, uint upper, uint lower, double percent, out double upperExtended, out double lowerExtended)
        {
            upperExtended = +1;
            lowerExtended = -1;

            // This overload ends early on only two conditions: an upper of 0 or a lower of
            // uint.MaxValue. In either case it returns the default ±1.
            if (upper == uint.MinValue)
            {
                upperExtended = +1;
                lowerExtended = -1;
                return;
            }
            if (lower == uint.MaxValue)
            {
                upperExtended = +1;
                lowerExtended = -1;
                return;
            }
            // U=L
            if (upper == lower)
            {
                // Scaling
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;

                    upperExtended = Math.Max(upperS, lowerS) + 1;
                    lowerExtended = Math.Min(upperS, lowerS) - 1;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + 1;
                    lowerExtended = Math.Min(upper, lower) - 1;
                }
            }
            // U!=L
            else
            {
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    // Casting to long before subtracting prevents unsigned wraparound. For
                    // example, upper 3 and lower 5 give −2, whose absolute value is 2, rather than
                    // a value near 4.29 billion.
                    double delta = Math.Abs(((long)upper - lower) * meta._Value._Scaling._Rate) * percent;

                    upperExtended = Math.Max(upperS, lowerS) + delta;
                    lowerExtended = Math.Min(upperS, lowerS) - delta;
                }
                else
                {
                    // The same long cast keeps the span correct when lower exceeds upper in the
                    // unscaled branch.
                    upperExtended = Math.Max(upper, lower) + Math.Abs((long)upper - lower) * percent;
                    lowerExtended = Math.Min(upper, lower) - Math.Abs((long)upper - lower) * percent;
                }
            }
        }

        /// <summary>
        /// Get Extended Upper And Lower
        /// </summary>
        public static void GetExtendedUpperLower(ChannelMeta meta, short upper, short lower, double percent, out double upperExtended, out double lowerExtended)
        {
            upperExtended = +1;
            lowerExtended = -1;

            // The short overload uses short's extremes as sentinels in the same way as the int
            // overload.
            if (upper == short.MaxValue ||
                upper == short.MinValue ||
                lower == short.MaxValue ||
                lower == short.MinValue)
            {
                upperExtended = +1;
                lowerExtended = -1;
                return;
            }

            // U=L
            if (upper == lower)
            {
                // Scaling
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;

                    upperExtended = Math.Max(upperS, lowerS) + 1;
                    lowerExtended = Math.Min(upperS, lowerS) - 1;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + 1;
                    lowerExtended = Math.Min(upper, lower) - 1;
                }
            }
            // U!=L
            else
            {
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    // short operands are promoted to int before subtracting, so the difference
                    // cannot wrap within short's range.
                    double delta = Math.Abs((upper - lower) * meta._Value._Scaling._Rate) * percent;

                    upperExtended = Math.Max(upperS, lowerS) + delta;
                    lowerExtended = Math.Min(upperS, lowerS) - delta;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + Math.Abs(upper - lower) * percent;
                    lowerExtended = Math.Min(upper, lower) - Math.Abs(upper - lower) * percent;
                }
            }
        }

        /// <summary>
        /// Get Extended Upper And Lower
        /// </summary>
        public static void GetExtendedUpperLower(ChannelMeta meta, ushort upper, ushort lower, double percent, out double upperExtended, out double lowerExtended)
        {
            upperExtended = +1;
            lowerExtended = -1;

            // Like the uint overload, this ends early only when upper is 0 or lower is
            // ushort.MaxValue.
            if (upper == ushort.MinValue)
            {
                upperExtended = +1;
                lowerExtended = -1;
                return;
            }
            if (lower == ushort.MaxValue )
            {
                upperExtended = +1;
                lowerExtended = -1;
                return;
            }

            // U=L
            if (upper == lower)
            {
                // Scaling
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;

                    upperExtended = Math.Max(upperS, lowerS) + 1;
                    lowerExtended = Math.Min(upperS, lowerS) - 1;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + 1;
                    lowerExtended = Math.Min(upper, lower) - 1;
                }
            }
            // U!=L
            else
            {
                if (meta._Value._Scaling._IsScaling)
                {
                    double upperS = upper * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    double lowerS = lower * meta._Value._Scaling._Rate + meta._Value._Scaling._Offset;
                    // ushort subtraction is done in int, so upper 3 and lower 5 give −2, whose
                    // absolute value is 2, without needing a cast.
                    double delta = Math.Abs((upper - lower) * meta._Value._Scaling._Rate) * percent;

                    upperExtended = Math.Max(upperS, lowerS) + delta;
                    lowerExtended = Math.Min(upperS, lowerS) - delta;
                }
                else
                {
                    upperExtended = Math.Max(upper, lower) + Math.Abs(upper - lower) * percent;
                    lowerExtended = Math.Min(upper, lower) - Math.Abs(upper - lower) * percent;
                }
            }
        }
        #endregion
    }
}
