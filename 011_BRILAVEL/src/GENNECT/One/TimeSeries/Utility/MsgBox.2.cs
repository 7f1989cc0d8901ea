/*
 * Thin wrappers over MessageBox.Show that pick a title from the resources and an icon for each
 * message kind. Each one turns literal backslash-r-backslash-n text in the format string into real
 * line breaks before string.Format fills in the values, so escape text stored in resource strings
 * shows as new lines. The button pressed comes back as a DialogResult.
 */
using System;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.Utility {
    public static class MsgBox {
        public static DialogResult Warning(MessageBoxButtons buttons, string fmt, params object[] values) {
            fmt = fmt.Replace(@"\r\n", "\r\n");
            return MessageBox.Show(string.Format(fmt, values), Resources.TS_TXT_TITLE_WARN, buttons, MessageBoxIcon.Warning);
        }

        public static DialogResult Error(MessageBoxButtons buttons, string fmt, params object[] values) {
            fmt = fmt.Replace(@"\r\n", "\r\n");
            return MessageBox.Show(string.Format(fmt, values), Resources.TS_TXT_TITLE_ERR, buttons, MessageBoxIcon.Error);
        }

        public static DialogResult Verification(MessageBoxButtons buttons, string fmt, params object[] values) {
            fmt = fmt.Replace(@"\r\n", "\r\n");
            return MessageBox.Show(string.Format(fmt, values), Resources.TS_TXT_TITLE_CONF, buttons, MessageBoxIcon.Warning);
        }

        public static DialogResult Info(MessageBoxButtons buttons, string fmt, params object[] values) {
            fmt = fmt.Replace(@"\r\n", "\r\n");
            return MessageBox.Show(string.Format(fmt, values), Resources.TS_TXT_TITLE_INFO, buttons, MessageBoxIcon.Warning);
        }
    }
}
