/*
 * A Button with ControlStyles.Selectable turned off in both constructors, so it does not take
 * keyboard focus the way a selectable control would.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    public partial class NoFocusedButton : Button
    {
        public NoFocusedButton()
        {
            InitializeComponent();
            SetStyle(ControlStyles.Selectable, false);
        }

        public NoFocusedButton(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
            SetStyle(ControlStyles.Selectable, false);
        }
    }
}
