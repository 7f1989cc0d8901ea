/*
 * Holds the settings for one merged cell in the multi-row header of MultipleHeaderDataGridView:
 * where it starts, how many header rows and columns it covers, and how its box and text are
 * painted. That grid's OnPaint reads these values, and the Category and Description attributes
 * only group and label the properties in the designer's property grid.
 */
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace BRILAVEL.GENNECT.One.TimeSeries.Grid
{
    public class MultipleHeaderCell
    {
         /// <summary>
         /// Row is the zero-based header row where the cell starts and Column the zero-based grid
         /// column; OnPaint skips a cell whose Row is at or past ColumnHeaderRowCount or whose
         /// Column is past the last column.
         /// </summary>
         private int row;
        private int column;
        private string text;
        private DataGridViewContentAlignment textAlign;
        private DataGridViewTriState wrapMode;
        private bool sortVisible;

        [Category("セル位置")]
        [Description("行")]
        public int Row
        {
            get { return row; }
            set { row = value; }
        }

       
        [Category("セル位置")]
        [Description("列")]
        public int Column
        {
            get { return column; }
            set { column = value; }
        }

       

        /// <summary>
        /// OnPaint caps a larger span at ColumnHeaderRowCount, so RowSpan 5 in a 3-row header is
        /// painted as 3 rows.
        /// </summary>
        private int rowSpan = 1; //結合幅は省略：規定値
        [Category("セル結合")]
        [Description("行数")]
        public int RowSpan
        {
            get { return rowSpan; }
            set { rowSpan = value; }
        }
        private int columnSpan = 1; //結合幅は省略：規定値
        [Category("セル結合")]
        [Description("列数")]
        public int ColumnSpan
        {
            get { return columnSpan; }
            set { columnSpan = value; }
        }
       

        /// <summary>
        /// Color.Empty here, and in ForeColor below, means the grid's ColumnHeadersDefaultCellStyle
        /// color is used instead.
        /// </summary>
        private Color backgroundColor = Color.Empty; //パターンは省略：規定値
        [Category("表示")]
        [Description("セルの背景色")]
        public Color BackgroundColor
        {
            get { return backgroundColor; }
            set { backgroundColor = value; }
        }

        private Color _foreColor = Color.Empty; //パターンは省略：規定値
        [Category("表示")]
        [Description("テキストの文字色")]
        public Color ForeColor
        {
            get { return _foreColor; }
            set { _foreColor = value; }
        }

        [Category("表示")]
        [Description("セルに関連付けられたテキストです")]
        public string Text
        {
            get { return text; }
            set { text = value; }
        }
        [Category("表示")]
        [Description("結合されたセル内のテキストの位置を決定します")]
        public DataGridViewContentAlignment TextAlign
        {
            get { return textAlign; }
            set { textAlign = value; }
        }
        [Category("表示")]
        [Description("セル内のテキストが一行に収まらない場合にテキストを折り返す")]
        public DataGridViewTriState WrapMode
        {
            get { return wrapMode; }
            set { wrapMode = value; }
        }
        /// <summary>
        /// When true and the grid's sorted column is a displayed column inside the span, an arrow
        /// is appended to Text.
        /// </summary>
        [Category("表示")]
        [Description("結合されている列に並び替えがある場合に並び替えの方向を表示する")]
        public bool SortVisible
        {
            get { return sortVisible; }
            set { sortVisible = value; }
        }
    }
}
