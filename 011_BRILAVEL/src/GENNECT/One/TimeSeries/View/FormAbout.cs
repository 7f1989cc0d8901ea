/*
 * Builds the Help menu's information dialog in code: the program title in bold, and a version
 * line. The version line shows the assembly's file version, or its assembly version when there is
 * no file version attribute.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Information dialog of the Help menu: the program's name and its file version.
    /// </summary>
    public class FormAbout : Form
    {
        public FormAbout()
        {
            Assembly assembly = Assembly.GetExecutingAssembly();
            string version = assembly.GetName().Version.ToString();
            var fileVersion = (AssemblyFileVersionAttribute)Attribute.GetCustomAttribute(assembly, typeof(AssemblyFileVersionAttribute));
            if (fileVersion != null)
            {
                version = fileVersion.Version;
            }

            this.Text = Resources.TS_TXT_TITLE_INFO;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(360, 130);

            var lblName = new Label
            {
                AutoSize = false,
                Location = new Point(16, 16),
                Size = new Size(328, 24),
                Font = new Font(this.Font.FontFamily, 11f, FontStyle.Bold),
                Text = Resources.TS_TXT_TITLE_LOGGING_VIEWER,
            };
            var lblVersion = new Label
            {
                AutoSize = false,
                Location = new Point(16, 48),
                Size = new Size(328, 20),
                Text = string.Format("{0} {1}", Resources.TS_TXT_COMMON_FILE_VERSION, version),
            };
            var btnOK = new Button
            {
                Location = new Point(264, 92),
                Size = new Size(80, 26),
                Text = "OK",
                DialogResult = DialogResult.OK,
            };
            this.Controls.AddRange(new Control[] { lblName, lblVersion, btnOK });
            this.AcceptButton = btnOK;
            // The single OK button is both accept and cancel, so Enter and Esc both close the
            // dialog.
            this.CancelButton = btnOK;
        }
    }
}
