/*
 * A font-size combo box preloaded with "6" through "99" that exposes its text as an integer
 * through Value. Size 0 stands for the automatic setting: writing 0 shows the resource's auto
 * text, and AutoAdd can append that auto text as a selectable item after the numeric entries.
 */
using System.ComponentModel;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public class ComoboBoxFontSize : ComboBox
    {
        /// <summary>
        /// Backs AutoAdd; it only records the last assignment and does not track how many auto
        /// items were added.
        /// </summary>
        private bool autoAdd  = false;
        private IContainer components = null;

        public int Value
        {
            get 
            { 
                // The auto text and any other non-numeric text parse to nothing here, so reading
                // Value after assigning 0 gives 0 again unless that resource text is itself a
                // number.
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
                // 0 is not shown as "0"; it is mapped to the auto text, which the getter turns
                // back into 0.
                if (value == 0)
                { 
                    this.Text = Resources.TS_TXT_COMMON_AUTO;
                }
                else
                {
                    this.Text = value.ToString(System.Globalization.CultureInfo.InvariantCulture); 
                }
            }
        }

        public bool AutoAdd
        {
            // Every assignment of true appends another auto item at the end of the list, and
            // assigning false leaves any existing one in place.
            set
            { 
                if (value)
                { 
                    Items.Add(Resources.TS_TXT_COMMON_AUTO); 
                }
                this.autoAdd = value; 
            }
            get
            {
                return autoAdd;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ObjectCollection Items
        {
            get { return base.Items; }
        }

        public ComoboBoxFontSize()
        {
            InitializeComponent();
            //アイテム追加
            for (int i = 6; i <= 99; i++)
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
