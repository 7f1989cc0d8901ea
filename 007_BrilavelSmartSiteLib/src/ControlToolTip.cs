using System.Windows.Forms;

namespace Brilavel.SmartSite.Lib
{
    /// <summary>A tool tip that can be set on a control and all the controls inside it at once.</summary>
    public class ControlToolTip : ToolTip
    {
        public void SetToolTips(Control.ControlCollection controls, string caption)
        {
            foreach (Control c in controls)
            {
                SetToolTip(c, caption);
                SetToolTips(c.Controls, caption);
            }
        }
    }
}
