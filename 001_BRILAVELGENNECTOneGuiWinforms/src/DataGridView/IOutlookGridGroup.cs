/*
 * Describes a grid row group: its label, its grouped value, whether it is collapsed, its source
 * column, its item count and its height.
 */
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
    public interface IOutlookGridGroup : IComparable, ICloneable
    {
        string Text { get; set; }
        object Value { get; set; }
        bool Collapsed { get; set; }
        DataGridViewColumn Column { get; set; }
        int ItemCount { get; set; }
        int Height { get; set; }
    }
}
