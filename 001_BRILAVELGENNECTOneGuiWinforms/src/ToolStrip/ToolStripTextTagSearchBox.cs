/*
 * Hosts a UcCustomSearchBox on a ToolStrip or StatusStrip. Font assignments reach both the host
 * and the search box, and SearchBox returns the hosted control for direct use.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.ComboBox;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolStrip
{
    [ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.ToolStrip | ToolStripItemDesignerAvailability.StatusStrip)]
    public class ToolStripTextTagSearchBox : ToolStripControlHost
    {
        public override Font Font
        {
            get { return base.Font; }
            set
            {
                base.Font = value;
                // Pushes the font into the hosted search box itself.
                this.Control.Font = value;
            }
        }

        public UcCustomSearchBox SearchBox
        {
            get { return Control as UcCustomSearchBox; }
        }

        public ToolStripTextTagSearchBox() : base(new UcCustomSearchBox())
        {
        }
    }
}
