/*
 * Builds a resizable dialog that shows the given calculated channels on a formula panel filling
 * the client area, above a 40-pixel strip holding a single OK button.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Gui.Winforms.Panel;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Read-only view of a calculated channel's formula and the channels it uses (channel settings'
    /// formula check button), on the gui library's formula panel.
    /// </summary>
    public class FormCalcFormulaView : Form
    {
        public FormCalcFormulaView(List<ChannelCalcInfo> calcChannels)
        {
            this.Text = Resources.TSI_TXT_COMMON_INTER_CANNEL_CALCULATION;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.MinimizeBox = false;
            this.ClientSize = new Size(640, 420);

            // The fill panel is added before the bottom strip. WinForms docks controls in reverse
            // z-order, so the strip takes its 40 pixels first and the panel fills what is left.
            var panel = new CalcFormulaViewOnlyPanel(calcChannels) { Dock = DockStyle.Fill };
            var pnlButtons = new Panel { Dock = DockStyle.Bottom, Height = 40 };
            // At x 548 with width 80, the button's right edge sits 12 pixels inside the 640-wide
            // client area. The top-right anchor keeps that gap when the form is resized.
            var btnClose = new Button { Location = new Point(548, 6), Size = new Size(80, 28), Text = "OK", DialogResult = DialogResult.OK, Anchor = AnchorStyles.Top | AnchorStyles.Right };
            pnlButtons.Controls.Add(btnClose);
            this.Controls.Add(panel);
            this.Controls.Add(pnlButtons);
            // Enter and Escape both press this one button, so the dialog returns OK either way.
            this.AcceptButton = btnClose;
            this.CancelButton = btnClose;
        }
    }
}
