/*
 * Parses every run of digits into an integer, e.g. "V3.19" gives [3, 19], and compares the arrays
 * element by element with missing parts counted as 0. For example, "3.19" is greater than "3.2"
 * because 19 > 2, while "3.1" and "3.1.0" are equal, so neither is greater.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 機器のファームウェア版("V3.19"など)の比較
    /// </summary>
    public class CompatibleVersion
    {
        private readonly int[] mNumbers;

        public CompatibleVersion(string version)
        {
            // A digit run longer than int can hold makes int.Parse throw OverflowException.
            mNumbers = Regex.Matches(version ?? string.Empty, @"\d+").Cast<Match>().Select(m => int.Parse(m.Value)).ToArray();
        }

        /// <summary>
        /// 数字の並びを前から比べて、otherより新しいか
        /// </summary>
        public bool IsGreaterThan(CompatibleVersion other)
        {
            int length = Math.Max(mNumbers.Length, other.mNumbers.Length);
            for (int i = 0; i < length; i++)
            {
                int a = i < mNumbers.Length ? mNumbers[i] : 0;
                int b = i < other.mNumbers.Length ? other.mNumbers[i] : 0;
                if (a != b)
                {
                    return a > b;
                }
            }
            return false;
        }
    }
}
