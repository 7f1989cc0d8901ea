/*
 * A combo box offering two localized font-style entries, normal and bold, taken from the resources
 * and added in InitializeComponent.
 */
using System.ComponentModel;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public class ComboFontStyle : ComboBox
    {
        private IContainer components = null;

        /// <summary>
        /// Hidden from designer serialization so the two entries added in InitializeComponent are
        /// not written into a form's designer code as well.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ObjectCollection Items
        {
            get { return base.Items; }
        }

        public ComboFontStyle()
        {
            InitializeComponent();
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            //アイテム追加
            Items.AddRange(new object[] { Resources.TS_TXT_COMMON_FONT_NORMAL, Resources.TS_TXT_COMMON_FONT_BOLD }); //Add

            this.ResumeLayout(false);
        }
    }
}
