/*
 * Hosts a UcCustomSinpleToggleSwitch as a ToolStrip or StatusStrip item. The Font override passes
 * each font to the switch as well as the host. The ToggleSwitch property returns the hosted
 * control so callers can configure it directly.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.ToggleSwitch;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolStrip
{
    [ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.ToolStrip | ToolStripItemDesignerAvailability.StatusStrip)]
    public class ToolStripOnOffToggleSwitch : ToolStripControlHost
    {
        /// <summary>
        /// フォント
        /// </summary>
        public override Font Font
        {
            get { return base.Font; }
            set
            {
                base.Font = value;
                // Without this line only the host item would hold the font.
                this.Control.Font = value;
            }
        }

        /// <summary>
        /// トグルスイッチ
        /// </summary>
        public UcCustomSinpleToggleSwitch ToggleSwitch
        {
            // Yields the instance created in the constructor.
            get { return Control as UcCustomSinpleToggleSwitch; }
        }

        public ToolStripOnOffToggleSwitch() : base(new UcCustomSinpleToggleSwitch())
        {
        }
    }
}
