/*
 * Paints a column header made of several stacked rows, with merged boxes laid over chosen row and
 * column ranges. The setters keep the header height at ColumnHeaderRowCount times
 * ColumnHeaderRowHeight plus 2, and OnPaint lets the base grid draw first, then covers each
 * column's header with one box per header row, writing the column's HeaderText and sort arrow only
 * in the bottom row. It then draws each MultipleHeaderCell as a single box over its span. The
 * MyCollection holding those cells calls back into the grid so every change repaints, and
 * scrolling, resizing and column width changes invalidate the header strip.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Grid
{
    public class MultipleHeaderDataGridView : DataGridView
    {
        /// <summary>
        /// Number of stacked header rows; starts at 1, and the setter replaces 0 with 1.
        /// </summary>
        private int _columnHeaderRowCount = 1;
        /// <summary>
        /// Pixel height of one header row, used only when a setter or a header-divider double-click
        /// recomputes ColumnHeadersHeight; the constructor does not apply it.
        /// </summary>
        private int _columnHeaderRowHeight = 17;

        /// <summary>
        /// Created in the constructor and never reassigned, so MultipleHeaderCells needs no setter
        /// and is not null after construction.
        /// </summary>
        private MyCollection _item;
        private MultipleHeaderCellBorderStyle _columnHeaderBorderStyle;
        private IContainer components;

        /// <summary>
        /// Content serialization makes the designer write out the cells inside the collection,
        /// since the property itself is read-only.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("列ヘッダのカスタマイズ")]
        [Description("列ヘッダに表示するCellを設定します")]
        public MyCollection MultipleHeaderCells
        {
            get { return _item; }
        }

        /// <summary>
        /// Called by MyCollection after every insert, replace, remove or clear; Invalidate queues a
        /// repaint of the whole grid rather than painting at once.
        /// </summary>
        internal void OnCollectionChanged()
        {
            Invalidate();
        }

        [Category("列ヘッダのカスタマイズ")]
        [Description("列ヘッダに表示する行を設定します")]
        public int ColumnHeaderRowCount
        {
            get { return (_columnHeaderRowCount); }
            // Only 0 is replaced by 1; the header height becomes rows × row height + 2, e.g. 3 ×
            // 17 + 2 = 53, and Refresh repaints at once so OnPaint lays the rows out again.
            set
            {
                _columnHeaderRowCount = value;
                if (value == 0)
                {
                    _columnHeaderRowCount = 1;
                }
                this.ColumnHeadersHeight = (_columnHeaderRowCount * ColumnHeaderRowHeight) + 2;
                this.Refresh();
            }
        }

        [Category("列ヘッダのカスタマイズ")]
        [Description("列ヘッダに表示する行の高さを設定します")]
        public int ColumnHeaderRowHeight
        {
            get { return (_columnHeaderRowHeight); }
            // Uses the new height with the current row count, e.g. 20 × 2 + 2 = 42 for a two-row
            // header.
            set
            {
                _columnHeaderRowHeight = value;
                this.ColumnHeadersHeight = (value * ColumnHeaderRowCount) + 2;
                this.Refresh();
            }
        }

        [Category("列ヘッダのカスタマイズ")]
        [Description("列ヘッダに線種を設定します")]
        public MultipleHeaderCellBorderStyle ColumnHeaderBorderStyle
        {
            get { return _columnHeaderBorderStyle; }
            // The style only changes how OnPaint fills each box, so a repaint is all that is
            // needed.
            set
            {
                _columnHeaderBorderStyle = value;
                this.Refresh();
            }
        }

       

        /// <summary>
        /// SingleLine fills each box inside its grid line with the back color; DoubleLine first
        /// fills it white and then fills the back color one pixel further in, leaving a white inner
        /// line.
        /// </summary>
        public enum MultipleHeaderCellBorderStyle
        {
            SingleLine,
            DoubleLine
        }

        /// <summary>
        /// The collection is bound to this grid so its changes repaint it; double buffering keeps
        /// the base header and the boxes drawn over it from appearing on screen one after the
        /// other.
        /// </summary>
        public MultipleHeaderDataGridView()
        {
            InitializeComponent();
            _item = new MyCollection(this);
            this.DoubleBuffered = true;
        }

        /// <summary>
        /// Disposes the components container when disposing, and calls the base Dispose in finally
        /// so it runs even if that throws.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Only creates the container that Dispose later releases.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            components = new Container();
        }

        #region "イベント"
        /// <summary>
        /// The base grid paints first, so everything below draws over its header; the first pass
        /// covers each column's header with one box per header row, and the second draws the merged
        /// cells on top of those.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            try
            {
                // Each header row gets an equal integer share, e.g. 53 / 3 = 17; a leftover pixel
                // goes to the bottom row, which is stretched below. If the count is not positive,
                // the whole header counts as one row.
                int rowHeight = this.ColumnHeadersHeight;
                if (this.ColumnHeaderRowCount > 0)
                {
                    rowHeight = this.ColumnHeadersHeight / this.ColumnHeaderRowCount;
                }
                // Width of a grid line and of one step of the control border; the loops below run
                // for every column times every header row.
                int borderSize = 1;
                //Column個数 × HeaderRow個数分、罫線を引いて白で塗る
                for (int colIndex = 0; colIndex <= this.ColumnCount - 1; colIndex++)
                {
                    for (int rowIndex = 0; rowIndex <= this.ColumnHeaderRowCount - 1; rowIndex++)
                    {
                        // Drawing objects are made per box and released in the finally block, so
                        // an exception while drawing does not leave them undisposed.
                        Pen p = new Pen(this.GridColor);
                        SolidBrush backColorBrush = new SolidBrush(this.ColumnHeadersDefaultCellStyle.BackColor);
                        SolidBrush whiteColorBrush = new SolidBrush(Color.White);
                        try
                        {
                            // The header cell's on-screen rectangle, clipped to the visible area;
                            // its Bottom is saved before Y is moved so the last row can reach back
                            // down to it.
                            Rectangle r = this.GetCellDisplayRectangle(colIndex, -1, true);
                            int originalBottom = r.Bottom;
                            // Row top plus the control border: 0 pixels for None, 1 for
                            // FixedSingle, 2 for Fixed3D; e.g. FixedSingle with row height 17 puts
                            // row 2 at Y = 35.
                            switch (this.BorderStyle)
                            {
                                case BorderStyle.None:
                                    r.Y = rowHeight * rowIndex;
                                    break;
                                case BorderStyle.FixedSingle:
                                    r.Y = rowHeight * rowIndex + borderSize;
                                    break;
                                case BorderStyle.Fixed3D:
                                    r.Y = rowHeight * rowIndex + borderSize * 2;
                                    break;
                            }
                            // Shifting left one pixel puts this box's left line on the previous
                            // column's right line, so neighbouring columns share one grid line.
                            r.X -= borderSize;
                            r.Height = rowHeight;
                            // The bottom row ends one pixel above the saved bottom, so it takes
                            // any remainder left by the integer division of the header height.
                            if (rowIndex == this.ColumnHeaderRowCount - 1)
                            {
                                r.Height = originalBottom - r.Y - borderSize;
                            }
                            e.Graphics.DrawRectangle(p, r);
                            // DrawRectangle covers Width + 1 by Height + 1 pixels, so moving in
                            // one pixel and shrinking by one leaves the fill exactly inside the
                            // line.
                            r.Y += borderSize;
                            r.X += borderSize;
                            r.Height -= borderSize;
                            r.Width -= borderSize;
                            // Any style other than DoubleLine is painted as a single line.
                            if (this.ColumnHeaderBorderStyle != MultipleHeaderCellBorderStyle.DoubleLine)
                            {
                                e.Graphics.FillRectangle(backColorBrush, r);
                            }
                            else
                            {
                                e.Graphics.FillRectangle(whiteColorBrush, r);
                                r.Y += borderSize;
                                r.X += borderSize;
                                r.Height -= borderSize;
                                r.Width -= borderSize;
                                e.Graphics.FillRectangle(backColorBrush, r);
                            }

                            // Upper rows stay blank here so merged cells can fill them; only the
                            // bottom row shows the column's own HeaderText.
                            if (rowIndex == this.ColumnHeaderRowCount - 1)
                            {
                                //最下行に列Nameを描画
                                string sortChar = this.Columns[colIndex].HeaderText;
                                // The arrow is added only for the grid's sorted column, ▼ for
                                // Ascending and ▲ for Descending, and nothing when SortOrder is
                                // None.
                                if (this.SortedColumn != null && this.SortedColumn == this.Columns[colIndex])
                                {
                                    if (this.SortOrder == SortOrder.Ascending)
                                    {
                                        sortChar += " ▼";
                                    }
                                    else if (this.SortOrder == SortOrder.Descending)
                                    {
                                        sortChar += " ▲";
                                    }
                                }
                                // Text uses the grid-wide ColumnHeadersDefaultCellStyle for
                                // alignment, wrapping, font and color, not any per-column header
                                // style.
                                TextFormatFlags flags = this.GetTextFormatFlags(this.ColumnHeadersDefaultCellStyle.Alignment, this.ColumnHeadersDefaultCellStyle.WrapMode);
                                TextRenderer.DrawText(e.Graphics, sortChar, this.ColumnHeadersDefaultCellStyle.Font, r, this.ColumnHeadersDefaultCellStyle.ForeColor, flags);
                            }
                        }
                        finally
                        {
                            p.Dispose();
                            backColorBrush.Dispose();
                            whiteColorBrush.Dispose();
                        }
                    }
                }

                //結合部分の描画
                for (int cellIndex = 0; cellIndex <= this.MultipleHeaderCells.Count - 1; cellIndex++)
                {
                    // Cells that start outside the current rows or columns are skipped. Their span
                    // is cut off at the last column.
                    if (this.MultipleHeaderCells[cellIndex].Row <= this.ColumnHeaderRowCount - 1 && this.MultipleHeaderCells[cellIndex].Column <= this.ColumnCount - 1)
                    {
                        // r stays empty until the first displayed column in the span, then grows
                        // by the width of each further displayed column; columns scrolled out of
                        // view or hidden add nothing.
                        Rectangle r = Rectangle.Empty;
                        string sortChar = string.Empty;
                        // Covers Column to Column + ColumnSpan − 1 but stops at the last grid
                        // column; e.g. Column 2 with ColumnSpan 3 in a 4-column grid covers
                        // columns 2 and 3.
                        for (int colIndex = this.MultipleHeaderCells[cellIndex].Column; colIndex <= this.MultipleHeaderCells[cellIndex].Column + this.MultipleHeaderCells[cellIndex].ColumnSpan - 1 && colIndex <= this.ColumnCount - 1; colIndex++)
                        {
                            if (this.Columns[colIndex].Displayed)
                            {
                                if (r.IsEmpty)
                                {
                                    r = this.GetCellDisplayRectangle(colIndex, -1, true);
                                }
                                else
                                {
                                    r.Width += this.GetCellDisplayRectangle(colIndex, -1, true).Width;
                                }
                                // sortChar is set, not appended, so the arrow appears once even
                                // when the span holds several columns; it shows only if
                                // SortVisible is on and the sorted column is displayed in the
                                // span.
                                if (this.MultipleHeaderCells[cellIndex].SortVisible && this.SortedColumn != null && this.SortedColumn == this.Columns[colIndex])
                                {
                                    if (this.SortOrder == SortOrder.Ascending)
                                    {
                                        sortChar = " ▼";
                                    }
                                    else if (this.SortOrder == SortOrder.Descending)
                                    {
                                        sortChar = " ▲";
                                    }
                                }
                            }
                        }
                        // A span taller than the header is cut to the row count; e.g. RowSpan 5 in
                        // a 3-row header becomes 3.
                        int rowSpan = this.MultipleHeaderCells[cellIndex].RowSpan;
                        if (rowSpan > this.ColumnHeaderRowCount)
                        {
                            rowSpan = this.ColumnHeaderRowCount;
                        }
                        // Same row placement as the first pass, but starting at the cell's own
                        // Row.
                        int originalBottom = r.Bottom;
                        switch (this.BorderStyle)
                        {
                            case BorderStyle.None:
                                r.Y = rowHeight * this.MultipleHeaderCells[cellIndex].Row;
                                break;
                            case BorderStyle.FixedSingle:
                                r.Y = rowHeight * this.MultipleHeaderCells[cellIndex].Row + borderSize;
                                break;
                            case BorderStyle.Fixed3D:
                                r.Y = rowHeight * this.MultipleHeaderCells[cellIndex].Row + borderSize * 2;
                                break;
                        }
                        r.X -= borderSize;
                        r.Height = rowHeight * rowSpan;
                        // A span that ends on the bottom header row stretches to the saved bottom,
                        // so it covers the same area as the first pass's bottom-row boxes, column
                        // text included.
                        if (this.MultipleHeaderCells[cellIndex].Row + rowSpan == this.ColumnHeaderRowCount)
                        {
                            r.Height = originalBottom - r.Y - borderSize;
                        }
                        // The cell's BackgroundColor replaces the default header back color unless
                        // it is Color.Empty.
                        Pen p = new Pen(this.GridColor);
                        Color backColor = this.ColumnHeadersDefaultCellStyle.BackColor;
                        if (this.MultipleHeaderCells[cellIndex].BackgroundColor != Color.Empty)
                        {
                            backColor = this.MultipleHeaderCells[cellIndex].BackgroundColor;
                        }
                        SolidBrush backColorBrush = new SolidBrush(backColor);
                        SolidBrush whiteColorBrush = new SolidBrush(Color.White);
                        try
                        {
                            e.Graphics.DrawRectangle(p, r);
                            r.Y += borderSize;
                            r.X += borderSize;
                            r.Height -= borderSize;
                            r.Width -= borderSize;
                            // With only two styles this matches the first pass's test, written the
                            // other way round.
                            if (this.ColumnHeaderBorderStyle == MultipleHeaderCellBorderStyle.SingleLine)
                            {
                                e.Graphics.FillRectangle(backColorBrush, r);
                            }
                            else
                            {
                                e.Graphics.FillRectangle(whiteColorBrush, r);
                                r.Y += borderSize;
                                r.X += borderSize;
                                r.Height -= borderSize;
                                r.Width -= borderSize;
                                e.Graphics.FillRectangle(backColorBrush, r);
                            }
                            Color foreColor = this.ColumnHeadersDefaultCellStyle.ForeColor;
                            if (this.MultipleHeaderCells[cellIndex].ForeColor != Color.Empty)
                            {
                                foreColor = this.MultipleHeaderCells[cellIndex].ForeColor;
                            }
                            // The cell's own alignment and wrap choose the flags, while the font
                            // is always the default header font.
                            TextFormatFlags flags = this.GetTextFormatFlags(this.MultipleHeaderCells[cellIndex].TextAlign, this.MultipleHeaderCells[cellIndex].WrapMode);
                            TextRenderer.DrawText(e.Graphics, this.MultipleHeaderCells[cellIndex].Text + sortChar, this.ColumnHeadersDefaultCellStyle.Font, r, foreColor, flags);
                        }
                        finally
                        {
                            p.Dispose();
                            backColorBrush.Dispose();
                            whiteColorBrush.Dispose();
                        }
                    }
                }
                
                return;
            }
            catch (Exception ex)
            {
                // Any exception during painting is shown in a message box and the rest of this
                // paint is skipped; the base paint has already run by then.
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// Maps the nine content alignments to TextFormatFlags; Left and Top are zero-valued flags,
        /// so they are expressed by leaving out Right, HorizontalCenter, Bottom and VerticalCenter.
        /// NotSet keeps the starting middle-right flags, and every result includes EndEllipsis, so
        /// text too wide for the box ends in an ellipsis.
        /// </summary>
        private TextFormatFlags GetTextFormatFlags(DataGridViewContentAlignment alignment, DataGridViewTriState wrapMode)
        {
            try
            {
                //表示文字の位置決めに必要なフラグ取得
                TextFormatFlags flags = TextFormatFlags.EndEllipsis | TextFormatFlags.Right | TextFormatFlags.VerticalCenter;
                switch (alignment)
                {
                    case DataGridViewContentAlignment.BottomCenter:
                        flags = TextFormatFlags.Bottom | TextFormatFlags.EndEllipsis | TextFormatFlags.HorizontalCenter;
                        break;
                    case DataGridViewContentAlignment.BottomLeft:
                        flags = TextFormatFlags.Bottom | TextFormatFlags.EndEllipsis;
                        break;
                    case DataGridViewContentAlignment.BottomRight:
                        flags = TextFormatFlags.Bottom | TextFormatFlags.EndEllipsis | TextFormatFlags.Right;
                        break;
                    case DataGridViewContentAlignment.MiddleCenter:
                        flags = TextFormatFlags.EndEllipsis | TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter;
                        break;
                    case DataGridViewContentAlignment.MiddleLeft:
                        flags = TextFormatFlags.EndEllipsis | TextFormatFlags.VerticalCenter;
                        break;
                    case DataGridViewContentAlignment.MiddleRight:
                        flags = TextFormatFlags.EndEllipsis | TextFormatFlags.Right | TextFormatFlags.VerticalCenter;
                        break;
                    case DataGridViewContentAlignment.TopCenter:
                        flags = TextFormatFlags.EndEllipsis | TextFormatFlags.HorizontalCenter;
                        break;
                    case DataGridViewContentAlignment.TopLeft:
                        flags = TextFormatFlags.EndEllipsis;
                        break;
                    case DataGridViewContentAlignment.TopRight:
                        flags = TextFormatFlags.EndEllipsis | TextFormatFlags.Right;
                        break;
                }
                // Only True adds WordBreak; NotSet and False leave the text unwrapped.
                switch (wrapMode)
                {
                    case DataGridViewTriState.True:
                        flags |= TextFormatFlags.WordBreak;
                        break;
                    case DataGridViewTriState.NotSet:
                        //フラグは追加しない
                        break;
                    case DataGridViewTriState.False:
                        //フラグは追加しない
                        break;
                }
                return flags;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Invalidates a strip as wide as the display area and one pixel taller than the header, so
        /// every header box, including merged boxes across several columns, is redrawn at its new
        /// position.
        /// </summary>
        private void InvalidateUnitColumns()
        {
            try
            {
                Rectangle r = this.DisplayRectangle;
                r.Height = this.ColumnHeadersHeight + 1;
                this.Invalidate(r);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// Scrolling can move the header boxes, so the header strip is invalidated after the base
        /// has handled the scroll.
        /// </summary>
        protected override void OnScroll(ScrollEventArgs e)
        {
            base.OnScroll(e);
            try
            {
                InvalidateUnitColumns();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// A new size can change which columns are displayed and how far the clipped header
        /// rectangles reach.
        /// </summary>
        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            try
            {
                InvalidateUnitColumns();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// A width change moves every box right of the column and resizes any merged box whose span
        /// includes it.
        /// </summary>
        protected override void OnColumnWidthChanged(DataGridViewColumnEventArgs e)
        {
            base.OnColumnWidthChanged(e);
            try
            {
                InvalidateUnitColumns();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        protected override void OnRowDividerDoubleClick(DataGridViewRowDividerDoubleClickEventArgs e)
        {
            base.OnRowDividerDoubleClick(e);
            try
            {
                // RowIndex −1 is the divider under the column header; after the base handles the
                // double-click, the header is set back to rows × row height + 2.
                if (e.RowIndex == -1)
                {
                    this.ColumnHeadersHeight = this.ColumnHeaderRowCount * this.ColumnHeaderRowHeight + 2;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// While a mouse button is held the grid paints without double buffering; OnMouseUp turns
        /// it back on.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            try
            {
                this.DoubleBuffered = false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            try
            {
                this.DoubleBuffered = true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        #endregion

        #region "コレクション"
        /// <summary>
        /// Each mutating hook of Collection&lt;T&gt; calls the base first and then the grid's
        /// OnCollectionChanged, so adding, replacing, removing or clearing cells from code or from
        /// the designer repaints the grid.
        /// </summary>
        public class MyCollection : Collection<MultipleHeaderCell>
        {
            private MultipleHeaderDataGridView parent;
            /// <summary>
            /// The constructor is internal, so code outside this assembly cannot create a
            /// collection bound to a grid.
            /// </summary>
            internal MyCollection(MultipleHeaderDataGridView parent)
            {
                this.parent = parent;
            }

            protected override void ClearItems()
            {
                base.ClearItems();
                parent.OnCollectionChanged();
            }

            protected override void InsertItem(int index, MultipleHeaderCell item)
            {
                base.InsertItem(index, item);
                parent.OnCollectionChanged();
            }

            protected override void RemoveItem(int index)
            {
                base.RemoveItem(index);
                parent.OnCollectionChanged();
            }

            protected override void SetItem(int index, MultipleHeaderCell item)
            {
                base.SetItem(index, item);
                parent.OnCollectionChanged();
            }
        }
        #endregion
    }
}
