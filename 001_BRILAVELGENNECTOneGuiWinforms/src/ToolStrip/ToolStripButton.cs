/*
 * Hosts a standard WinForms Button as a tool strip item, and the designer attribute offers it only
 * on StatusStrip. Disposal releases the components container when it exists, then defers to the
 * host's own disposal.
 */
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolStrip
{
    [ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.StatusStrip)]
    public class ToolStripButton : System.Windows.Forms.ToolStripControlHost
    {
        private System.ComponentModel.IContainer components;

        public ToolStripButton() : base(new System.Windows.Forms.Button())
        {
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// コンポーネント初期化
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
    }
}
