/*
 * Provides a button column whose settings live on a DataGridViewCustomImageButtonCell template and
 * are pushed out to the cells already in the grid. Each getter reads the template. Each setter
 * writes the template first and then, if the column belongs to a grid, visits every row and
 * assigns the same value to the cell at this column's index. New rows get their cells by cloning
 * the template, so the template must hold the current values. Any property access throws
 * InvalidOperationException once CellTemplate has been replaced by a cell of another type.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView {

    /// <summary>
    /// ボタン画像を表示可能なボタンカラムクラス
    /// </summary>
    public class DataGridViewCustomImageButtonColumn : System.Windows.Forms.DataGridViewButtonColumn {

        /// <summary>
        /// コンストラクタです
        /// </summary>
        public DataGridViewCustomImageButtonColumn() {
            // The template must stay this cell type, because every property below checks for it
            // and throws otherwise.
            this.CellTemplate = new DataGridViewCustomImageButtonCell();
        }

        /// <summary>
        /// ボタンの有効/無効状態を設定/取得します。
        /// </summary>
        [Description("ボタンの有効/無効を設定/取得します。")]
        [Category("動作")]
        [DefaultValue(true)]
        public bool Enabled {
            get {
                // Reading reports only the template's value. Cells that were changed individually
                // may differ from it.
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }
                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                return template.Enabled;
            }
            set {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }

                // The no-op check compares against the template. If the template already holds the
                // value, cells that were set apart from it are not brought back in line.
                if (this.Enabled == value) {
                    return;
                }

                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                // The template is updated before the row loop, and even when the column is not yet
                // in a grid, so rows added later take the new value.
                template.Enabled = value;

                // A column not yet added to a grid has only its template to update.
                if (this.DataGridView == null || this.DataGridView.Rows == null) {
                    return;
                }

                DataGridViewRowCollection rows = this.DataGridView.Rows;
                // The count is read once before the loop. It includes the new-row placeholder when
                // the grid shows one.
                int rowCount = rows.Count;
                for (int rowIndex = 0; rowIndex < rowCount; rowIndex++) {
                    // SharedRow does not unshare rows, so one cell object may stand for several
                    // rows, and changing it changes every row that shares it.
                    var row = rows.SharedRow(rowIndex);
                    // Rows whose cell list is too short to reach this column's index are skipped.
                    if (row == null || row.Cells == null || row.Cells.Count <= this.Index) {
                        continue;
                    }
                    
                    // Cells of another type at this index are skipped rather than treated as an
                    // error.
                    var cell = row.Cells[this.Index] as DataGridViewCustomImageButtonCell;
                    if (cell == null) {
                        continue;
                    }

                    // Each cell's Enabled setter also resets that cell's ButtonState to Normal or
                    // Disabled.
                    cell.Enabled = value;
                }
            }
        }

        /// <summary>
        /// ボタンの表示状態を設定/取得します。
        /// </summary>
        [Description("ボタンの表示状態を設定/取得します。")]
        [Category("動作")]
        [DefaultValue(true)]
        public bool ButtonVisible {
            get {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }
                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                return template.ButtonVisible;
            }
            set {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }

                if (this.ButtonVisible == value) {
                    return;
                }

                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                // Hiding the button makes each cell's ButtonImage null, so those cells paint only
                // their border and background.
                template.ButtonVisible = value;

                if (this.DataGridView == null || this.DataGridView.Rows == null) {
                    return;
                }

                DataGridViewRowCollection rows = this.DataGridView.Rows;
                int rowCount = rows.Count;
                for (int rowIndex = 0; rowIndex < rowCount; rowIndex++) {
                    var row = rows.SharedRow(rowIndex);
                    if (row == null || row.Cells == null || row.Cells.Count <= this.Index) {
                        continue;
                    }

                    var cell = row.Cells[this.Index] as DataGridViewCustomImageButtonCell;
                    if (cell == null) {
                        continue;
                    }

                    cell.ButtonVisible = value;
                }
            }
        }

        /// <summary>
        /// ボタンの状態（通常/ホット/押下/無効/デフォルト）を設定/取得します。
        /// </summary>
        [Description("ボタンの状態（通常/ホット/押下/無効/デフォルト）を設定/取得します。")]
        [Category("動作")]
        [DefaultValue(PushButtonState.Normal)]
        public PushButtonState ButtonState {
            get {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }
                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                return template.ButtonState;
            }
            set {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }

                if (this.ButtonState == value) {
                    return;
                }

                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                // Writing a state here does not change Enabled. After setting Disabled, the
                // template's Enabled is still true, so setting the column's Enabled to true
                // returns early and does not clear Disabled. The cell mouse and focus overrides
                // also keep Disabled.
                template.ButtonState = value;

                if (this.DataGridView == null || this.DataGridView.Rows == null) {
                    return;
                }

                DataGridViewRowCollection rows = this.DataGridView.Rows;
                int rowCount = rows.Count;
                for (int rowIndex = 0; rowIndex < rowCount; rowIndex++) {
                    var row = rows.SharedRow(rowIndex);
                    if (row == null || row.Cells == null || row.Cells.Count <= this.Index) {
                        continue;
                    }

                    var cell = row.Cells[this.Index] as DataGridViewCustomImageButtonCell;
                    if (cell == null) {
                        continue;
                    }

                    // Cells receive the raw state, and their own later mouse and focus events can
                    // move a non-disabled state again.
                    cell.ButtonState = value;
                }
            }
        }

        /// <summary>
        /// 各種ボタン状態の画像が設定されていない場合に表示される画像を取得/設定します。
        /// </summary>
        [Description("各種ボタン画像が未指定の場合に表示する画像を設定/取得します。")]
        [Category("表示")]
        [DefaultValue((string)null)]
        public Image NullButtonImage {
            get {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }
                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                return template.NullButtonImage;
            }
            set {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }

                // Images are compared by reference, so an equal but separate Image object counts
                // as a change.
                if (this.NullButtonImage == value) {
                    return;
                }

                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                // Only the fallback itself changes. Normal, Disabled and Hot images on the
                // template that took the old fallback keep it, so this should be set before the
                // other images.
                template.NullButtonImage = value;

                if (this.DataGridView == null || this.DataGridView.Rows == null) {
                    return;
                }

                DataGridViewRowCollection rows = this.DataGridView.Rows;
                int rowCount = rows.Count;
                for (int rowIndex = 0; rowIndex < rowCount; rowIndex++) {
                    var row = rows.SharedRow(rowIndex);
                    if (row == null || row.Cells == null || row.Cells.Count <= this.Index) {
                        continue;
                    }

                    var cell = row.Cells[this.Index] as DataGridViewCustomImageButtonCell;
                    if (cell == null) {
                        continue;
                    }

                    // Existing cells also keep any state images that took the old fallback.
                    cell.NullButtonImage = value;
                }
            }
        }

        /// <summary>
        /// 通常状態のボタン画像を取得/設定します。
        /// </summary>
        [Description("通常状態のボタンの画像を設定/取得します。")]
        [Category("表示")]
        [DefaultValue((string)null)]
        public Image NormalButtonImage {
            get {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }
                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                return template.NormalButtonImage;
            }
            set {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }

                // The template replaces null with its NullButtonImage, so the getter then returns
                // that fallback. Assigning null again is not treated as a no-op whenever a
                // fallback exists.
                if (this.NormalButtonImage == value) {
                    return;
                }

                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                // The template applies its own null fallback here.
                template.NormalButtonImage = value;

                if (this.DataGridView == null || this.DataGridView.Rows == null) {
                    return;
                }

                DataGridViewRowCollection rows = this.DataGridView.Rows;
                int rowCount = rows.Count;
                for (int rowIndex = 0; rowIndex < rowCount; rowIndex++) {
                    var row = rows.SharedRow(rowIndex);
                    if (row == null || row.Cells == null || row.Cells.Count <= this.Index) {
                        continue;
                    }

                    var cell = row.Cells[this.Index] as DataGridViewCustomImageButtonCell;
                    if (cell == null) {
                        continue;
                    }

                    // Each cell applies its own NullButtonImage to a null value, which can differ
                    // from the template's if cells were set separately.
                    cell.NormalButtonImage = value;
                }
            }
        }

        /// <summary>
        /// 無効状態のボタン画像を取得/設定します。
        /// </summary>
        [Description("無効状態のボタンの画像を設定/取得します。")]
        [Category("表示")]
        [DefaultValue((string)null)]
        public Image DisabledButtonImage {
            get {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }
                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                return template.DisabledButtonImage;
            }
            set {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }

                // The comparison is by reference, and the null fallback works as in
                // NormalButtonImage.
                if (this.DisabledButtonImage == value) {
                    return;
                }

                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                template.DisabledButtonImage = value;

                if (this.DataGridView == null || this.DataGridView.Rows == null) {
                    return;
                }

                DataGridViewRowCollection rows = this.DataGridView.Rows;
                int rowCount = rows.Count;
                for (int rowIndex = 0; rowIndex < rowCount; rowIndex++) {
                    var row = rows.SharedRow(rowIndex);
                    if (row == null || row.Cells == null || row.Cells.Count <= this.Index) {
                        continue;
                    }

                    var cell = row.Cells[this.Index] as DataGridViewCustomImageButtonCell;
                    if (cell == null) {
                        continue;
                    }

                    // The cell resolves a null value to its own fallback image.
                    cell.DisabledButtonImage = value;
                }
            }
        }

        /// <summary>
        /// ホット状態のボタン画像を取得/設定します。
        /// </summary>
        [Description("ホット状態のボタンの画像を設定/取得します。")]
        [Category("表示")]
        [DefaultValue((string)null)]
        public Image HotButtonImage {
            get {
                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }
                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                return template.HotButtonImage;
            }
            set {

                if (!(this.CellTemplate is DataGridViewCustomImageButtonCell)) {
                    throw new System.InvalidOperationException("The CellTemplate of this column has been modified. It needs to be a type of DataGridViewCustomImageButtonCell.");
                }

                // This image is shown while a cell holds focus, since the cell's OnEnter sets Hot.
                if (this.HotButtonImage == value) {
                    return;
                }

                var template = (DataGridViewCustomImageButtonCell)this.CellTemplate;
                template.HotButtonImage = value;

                if (this.DataGridView == null || this.DataGridView.Rows == null) {
                    return;
                }

                DataGridViewRowCollection rows = this.DataGridView.Rows;
                int rowCount = rows.Count;
                for (int rowIndex = 0; rowIndex < rowCount; rowIndex++) {
                    var row = rows.SharedRow(rowIndex);
                    if (row == null || row.Cells == null || row.Cells.Count <= this.Index) {
                        continue;
                    }

                    var cell = row.Cells[this.Index] as DataGridViewCustomImageButtonCell;
                    if (cell == null) {
                        continue;
                    }

                    // A cell that is already Hot picks up the new image the next time it is
                    // painted.
                    cell.HotButtonImage = value;
                }
            }
        }
    }
}
