/*
 * A combo box preloaded with the strings "1" through "30" that exposes its text as an integer
 * through Value, so a width can be picked from the list or typed in.
 */
using System.ComponentModel;
using System.Windows.Forms;


namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public class ComboBoxLineWidth : ComboBox
    {
        private IContainer components = null;

        /// <summary>
        /// Reads whatever text is shown, picked or typed; text that does not parse as an integer,
        /// including empty text, yields 0.
        /// </summary>
        public int Value
        {
            get 
            { 
                if (int.TryParse(this.Text, out int number))
                { 
                    return number;
                }
                else
                {
                    return 0;
                }
            }
            set
            { 
                // Formatted with the invariant culture so the text matches the item strings the
                // constructor adds.
                this.Text = value.ToString(System.Globalization.CultureInfo.InvariantCulture); 
            }
        }

        /// <summary>
        /// Hidden from designer serialization so the items the constructor adds are not also
        /// written into a form's designer code.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ObjectCollection Items
        {
            get { return base.Items; }
        }

        public ComboBoxLineWidth()
        {
            InitializeComponent();
            
            //アイテム追加
            for (int i = 1; i <= 30; i++)
            {
                Items.Add(i.ToString(System.Globalization.CultureInfo.InvariantCulture));
            }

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
            this.components = new System.ComponentModel.Container();
        }
    }
}
