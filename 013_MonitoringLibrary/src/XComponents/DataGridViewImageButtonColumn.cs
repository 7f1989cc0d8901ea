/*
 * Provides a DataGridView button column whose cells are DataGridViewImageButtonCell instances, and
 * exposes the enabled flag, the push-button state and four button images as column-level
 * properties. Each getter reads its value from CellTemplate, so the template is the column's
 * single source for these settings. Each setter first compares the new value with that getter,
 * then writes the template, and finally pushes the same value into this column's cell in every row
 * already in the grid. The template is written first because rows added later get their cells from
 * it, while the row loop only reaches rows that already exist.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.ComponentModel;
using System.Drawing;

namespace MonitoringLibrary.XComponents
{
    /// <summary>
    /// ButtonColumn that contains image of button.
    /// </summary>
    public class DataGridViewImageButtonColumn : DataGridViewButtonColumn
    {
        /// <summary>
        /// Installing the image cell as the template is what lets every property below cast
        /// CellTemplate; assigning a different cell type later makes those casts throw
        /// InvalidCastException.
        /// </summary>
        public DataGridViewImageButtonColumn()
        {
            this.CellTemplate = new DataGridViewImageButtonCell();
        }

        #region データ

        /// <summary>
        /// The setter reads this getter before writing, so a null CellTemplate makes both get and
        /// set throw InvalidOperationException.
        /// </summary>
        [Description("ボタンの有効/無効を設定/取得します。")]
        [Category("動作")]
        [DefaultValue(true)]
        public bool Enabled
        {
            get
            {
                // CellTemplate is null here only if it was cleared after construction, because the
                // constructor always sets it.
                if (this.CellTemplate == null)
                {
                    throw new InvalidOperationException("DataGridViewImageButtonCell is required as CellTemplate");
                }
                return ((DataGridViewImageButtonCell)this.CellTemplate).Enabled;
            }
            set
            {
                // Nothing happens when the value is unchanged, which skips the walk over all rows.
                if (this.Enabled != value)
                {
                    ((DataGridViewImageButtonCell)this.CellTemplate).Enabled = value;
                    // A column that is not yet in a grid has no rows to update, so only the
                    // template changes.
                    if (this.DataGridView != null)
                    {
                        DataGridViewRowCollection rows = this.DataGridView.Rows;
                        int rowCount = rows.Count;
                        // rowCount is captured once, and the loop neither adds nor removes rows,
                        // so the count stays valid.
                        for (int i = 0; i < rowCount; i++)
                        {
                            // SharedRow returns the row without unsharing it, so one cell object
                            // may back several rows and a single assignment reaches all of them;
                            // cells in this column that are not image-button cells are skipped.
                            DataGridViewImageButtonCell cell = rows.SharedRow(i).Cells[this.Index] as DataGridViewImageButtonCell;
                            if (cell != null)
                            {
                                cell.Enabled = value;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Uses the same template-then-rows pattern as Enabled, but unlike the other properties it
        /// carries no DefaultValue attribute.
        /// </summary>
        [Description("ボタンの状態（通常/ホット/押下/無効/デフォルト）を設定/取得します。")]
        [Category("動作")]
        public PushButtonState ButtonState
        {
            get
            {
                if (this.CellTemplate == null)
                {
                    throw new InvalidOperationException("DataGridViewImageButtonCell is required as CellTemplate");
                }
                return ((DataGridViewImageButtonCell)this.CellTemplate).ButtonState;
            }
            set
            {
                // PushButtonState is an enum, so this is a value comparison: for example, setting
                // Pressed while it is already Pressed changes nothing.
                if (this.ButtonState != value)
                {
                    ((DataGridViewImageButtonCell)this.CellTemplate).ButtonState = value;
                    if (this.DataGridView != null)
                    {
                        DataGridViewRowCollection rows = this.DataGridView.Rows;
                        int rowCount = rows.Count;
                        for (int i = 0; i < rowCount; i++)
                        {
                            DataGridViewImageButtonCell cell = rows.SharedRow(i).Cells[this.Index] as DataGridViewImageButtonCell;
                            if (cell != null)
                            {
                                cell.ButtonState = value;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// The image properties compare by reference, so a different Image object with identical
        /// pixels still counts as a change and is pushed to every row.
        /// </summary>
        [Description("各種ボタン画像が未指定の場合に表示する画像を設定/取得します。")]
        [Category("表示")]
        [DefaultValue(null)]
        public Image NullButtonImage
        {
            get
            {
                if (this.CellTemplate == null)
                {
                    throw new InvalidOperationException("DataGridViewImageButtonCell is required as CellTemplate");
                }
                return ((DataGridViewImageButtonCell)this.CellTemplate).NullButtonImage;
            }
            set
            {
                if (this.NullButtonImage != value)
                {
                    ((DataGridViewImageButtonCell)this.CellTemplate).NullButtonImage = value;
                    if (this.DataGridView != null)
                    {
                        DataGridViewRowCollection rows = this.DataGridView.Rows;
                        int rowCount = rows.Count;
                        for (int i = 0; i < rowCount; i++)
                        {
                            DataGridViewImageButtonCell cell = rows.SharedRow(i).Cells[this.Index] as DataGridViewImageButtonCell;
                            if (cell != null)
                            {
                                cell.NullButtonImage = value;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Same pattern as NullButtonImage, with null declared as the default.
        /// </summary>
        [Description("通常状態のボタンの画像を設定/取得します。")]
        [Category("表示")]
        [DefaultValue(null)]
        public Image NormalButtonImage
        {
            get
            {
                if (this.CellTemplate == null)
                {
                    throw new InvalidOperationException("DataGridViewImageButtonCell is required as CellTemplate");
                }
                return ((DataGridViewImageButtonCell)this.CellTemplate).NormalButtonImage;
            }
            set
            {
                if (this.NormalButtonImage != value)
                {
                    ((DataGridViewImageButtonCell)this.CellTemplate).NormalButtonImage = value;
                    if (this.DataGridView != null)
                    {
                        DataGridViewRowCollection rows = this.DataGridView.Rows;
                        int rowCount = rows.Count;
                        for (int i = 0; i < rowCount; i++)
                        {
                            DataGridViewImageButtonCell cell = rows.SharedRow(i).Cells[this.Index] as DataGridViewImageButtonCell;
                            if (cell != null)
                            {
                                cell.NormalButtonImage = value;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Same pattern; assigning null clears the disabled image on the template and on every
        /// existing cell in the column.
        /// </summary>
        [Description("無効状態のボタンの画像を設定/取得します。")]
        [Category("表示")]
        [DefaultValue(null)]
        public Image DisabledButtonImage
        {
            get
            {
                if (this.CellTemplate == null)
                {
                    throw new InvalidOperationException("DataGridViewImageButtonCell is required as CellTemplate");
                }
                return ((DataGridViewImageButtonCell)this.CellTemplate).DisabledButtonImage;
            }
            set
            {
                if (this.DisabledButtonImage != value)
                {
                    ((DataGridViewImageButtonCell)this.CellTemplate).DisabledButtonImage = value;
                    if (this.DataGridView != null)
                    {
                        DataGridViewRowCollection rows = this.DataGridView.Rows;
                        int rowCount = rows.Count;
                        for (int i = 0; i < rowCount; i++)
                        {
                            DataGridViewImageButtonCell cell = rows.SharedRow(i).Cells[this.Index] as DataGridViewImageButtonCell;
                            if (cell != null)
                            {
                                cell.DisabledButtonImage = value;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Same pattern as the other image properties, applied to the hot-state image.
        /// </summary>
        [Description("ホット状態のボタンの画像を設定/取得します。")]
        [Category("表示")]
        [DefaultValue(null)]
        public Image HotButtonImage
        {
            get
            {
                if (this.CellTemplate == null)
                {
                    throw new InvalidOperationException("DataGridViewImageButtonCell is required as CellTemplate");
                }
                return ((DataGridViewImageButtonCell)this.CellTemplate).HotButtonImage;
            }
            set
            {
                if (this.HotButtonImage != value)
                {
                    ((DataGridViewImageButtonCell)this.CellTemplate).HotButtonImage = value;
                    if (this.DataGridView != null)
                    {
                        DataGridViewRowCollection rows = this.DataGridView.Rows;
                        int rowCount = rows.Count;
                        for (int i = 0; i < rowCount; i++)
                        {
                            DataGridViewImageButtonCell cell = rows.SharedRow(i).Cells[this.Index] as DataGridViewImageButtonCell;
                            if (cell != null)
                            {
                                cell.HotButtonImage = value;
                            }
                        }
                    }
                }
            }
        }
        #endregion
    }
}
