/*
 * Places a CustomComboBox on a ToolStrip or StatusStrip by hosting it. Font changes go to both the
 * host item and the combo box. DropDownStyle and ComboBox reach the hosted control by casting
 * Control.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.ComboBox;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolStrip
{
    [ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.ToolStrip | ToolStripItemDesignerAvailability.StatusStrip)]
    public class ToolStripCustomComboBox : ToolStripControlHost
    {
        public override Font Font
        {
            get { return base.Font; }
            set
            {
                base.Font = value;
                // Setting the hosted control too keeps the combo box's own text in step with the
                // item font.
                this.Control.Font = value;
            }
        }

        public ComboBoxStyle DropDownStyle
        {
            // The constructor always hosts a CustomComboBox, so this cast finds it.
            get { return (Control as CustomComboBox).DropDownStyle; }
            set
            {
                (Control as CustomComboBox).DropDownStyle = value;
            }
        }

        public CustomComboBox ComboBox
        {
            get { return Control as CustomComboBox; }
        }

        public ToolStripCustomComboBox() : base(new BRILAVEL.GENNECT.One.Gui.Winforms.ComboBox.CustomComboBox())
        {
        }
    }
}
