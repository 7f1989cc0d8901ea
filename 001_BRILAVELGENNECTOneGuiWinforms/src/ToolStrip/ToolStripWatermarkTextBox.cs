/*
 * Hosts a CustomWatermarkTextBox on a ToolStrip or StatusStrip. Font changes reach both host and
 * text box. The constructor starts the text box empty with a Japanese prompt as its WatermarkText.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.Textbox;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolStrip
{
    [ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.ToolStrip | ToolStripItemDesignerAvailability.StatusStrip)]
    public class ToolStripWatermarkTextBox : ToolStripControlHost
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

        public CustomWatermarkTextBox WatermarkTextBox
        {
            get { return Control as CustomWatermarkTextBox; }
        }

        public ToolStripWatermarkTextBox() : base(new CustomWatermarkTextBox())
        {
            // Text is cleared before the prompt is assigned.
            this.WatermarkTextBox.Text = string.Empty;
            // Callers can replace this through the WatermarkTextBox property.
            this.WatermarkTextBox.WatermarkText = @"ここにテキストを入力";
        }
    }
}
