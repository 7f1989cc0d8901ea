/*
 * A button column whose cells are built from a DataGridViewDisableButtonCell template set in the
 * constructor.
 */
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Grid
{
    // DataGridView に設定する列
    public class DataGridViewDisableButtonColumn : System.Windows.Forms.DataGridViewButtonColumn
    {
        public DataGridViewDisableButtonColumn()
        {
            this.CellTemplate = new DataGridViewDisableButtonCell();
        }
    }
}
