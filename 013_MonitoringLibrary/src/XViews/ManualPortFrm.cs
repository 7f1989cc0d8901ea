using System;
using System.Drawing;
using System.Windows.Forms;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// Asks for a LAN port typed by hand (1..65535); "Delete all" asks the owner to drop the
    /// hand-typed ports no entry uses.
    /// </summary>
    public class ManualPortFrm : Form
    {
        public event EventHandler OnDeleteAllManualPort;

        private readonly TextBox textPort;

        public ManualPortFrm()
        {
            Text = "Port";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(300, 96);
            Controls.Add(new Label { Name = "labelPort", Text = "Port", Location = new Point(12, 14), Size = new Size(60, 20) });
            textPort = new TextBox { Name = "textPort", Location = new Point(80, 12), Size = new Size(208, 22), MaxLength = 5 };
            var btnDeleteAll = new Button { Name = "btnDeleteAll", Text = "Delete all", Location = new Point(12, 56), Size = new Size(90, 28) };
            var btnOK = new Button { Name = "btnOK", Text = "OK", Location = new Point(110, 56), Size = new Size(86, 28) };
            var btnCancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(202, 56), Size = new Size(86, 28) };
            btnDeleteAll.Click += (s, e) => OnDeleteAllManualPort?.Invoke(this, EventArgs.Empty);
            btnOK.Click += BtnOK_Click;
            Controls.AddRange(new Control[] { textPort, btnDeleteAll, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        /// <summary>
        /// The port typed, without blanks.
        /// </summary>
        public string Port
        {
            get { return textPort.Text.Trim(); }
        }

        private void BtnOK_Click(object sender, EventArgs e)
        {
            if (!int.TryParse(Port, out int port) || port < 1 || port > 65535)
            {
                PluginContract.Helper.MessageHelper.ShowMsgInformationEx_Ok(Properties.Resources.Msg_Warn_NumberOutOfRange, this);
                textPort.Focus();
                textPort.SelectAll();
                return;
            }
            DialogResult = DialogResult.OK;
        }
    }
}
