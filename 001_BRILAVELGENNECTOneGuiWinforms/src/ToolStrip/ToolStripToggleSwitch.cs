/*
 * Puts the ToggleSwitch control on a ToolStrip or StatusStrip through a control host. Setting Font
 * updates the host and the switch together, and ToggleSwitch exposes the hosted instance.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolStrip
{
    [ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.ToolStrip | ToolStripItemDesignerAvailability.StatusStrip)]
    public class ToolStripToggleSwitch : ToolStripControlHost
    {
        public override Font Font
        {
            get { return base.Font; }
            set
            {
                base.Font = value;
                this.Control.Font = value;
            }
        }

        public BRILAVEL.GENNECT.One.Gui.Winforms.ToggleSwitch.ToggleSwitch ToggleSwitch
        {
            // The fully qualified name keeps the property name and the control type apart.
            get { return Control as BRILAVEL.GENNECT.One.Gui.Winforms.ToggleSwitch.ToggleSwitch; }
        }

        public ToolStripToggleSwitch() : base(new BRILAVEL.GENNECT.One.Gui.Winforms.ToggleSwitch.ToggleSwitch())
        {
        }
    }
}
