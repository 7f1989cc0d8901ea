/*
 * A combo box column whose CellTemplate is a DataGridViewDisableComboBoxCell, so the grid clones
 * that cell type for each row added to the column.
 */
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Grid
{
    // DataGridView に設定する列
    public class DataGridViewDisableComboBoxColumn : System.Windows.Forms.DataGridViewComboBoxColumn
    {

        // セルテンプレートをDataGridViewDisableComboBoxCell型に指定
        // （コンボボックスセルの拡張クラスを作っておく）
        public DataGridViewDisableComboBoxColumn()
        {
            this.CellTemplate = new DataGridViewDisableComboBoxCell();
        }
        
    }
}
