using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Brilavel.SmartSite.Lib
{
    /// <summary>Date formats and checks of the texts the user enters.</summary>
    [StandardModule]
    public static class ModuleString
    {
        /// <summary>Characters a comment may not hold: they would break the CSV and list files.</summary>
        private static readonly char[] CommentInvalidChars = new char[] { ',', '"', '\t', '\r', '\n' };

        /// <summary>
        /// A date format built from its parts, for example "yyyy-MM-dd".
        /// </summary>
        /// <param name="ShortYear">two-digit year</param>
        /// <param name="Year">with the year</param>
        /// <param name="Day">with the day</param>
        /// <param name="MonthName">the month as its short name instead of its number</param>
        /// <param name="Separator">put between the parts</param>
        /// <param name="DayFirst">day, month, year order instead of year, month, day</param>
        public static string getDateFormat(bool ShortYear, bool Year, bool Day, bool MonthName, string Separator, bool DayFirst)
        {
            string y = Year ? (ShortYear ? "yy" : "yyyy") : null;
            string m = MonthName ? "MMM" : "MM";
            string d = Day ? "dd" : null;
            string[] parts = DayFirst ? new string[] { d, m, y } : new string[] { y, m, d };
            string ret = string.Empty;
            foreach (string p in parts)
            {
                if (p == null) continue;
                if (ret.Length > 0) ret += Separator;
                ret += p;
            }
            return ret;
        }

        public static bool IsNullOrEmpty(string s)
        {
            return string.IsNullOrEmpty(s);
        }

        /// <summary>
        /// True when the text box holds a usable comment. Otherwise False, with a message when
        /// ShowMessage is set.
        /// </summary>
        public static bool CheckCommentString(TextBox text, bool ShowMessage)
        {
            bool ok = text.Text.IndexOfAny(CommentInvalidChars) < 0;
            if (!ok && ShowMessage)
                ModuleSystem.AppMsgBox(global::My.Resources.Res_Common.Res_TwoTextInfo + " , \"", MsgBoxStyle.Exclamation);
            return ok;
        }
    }
}
