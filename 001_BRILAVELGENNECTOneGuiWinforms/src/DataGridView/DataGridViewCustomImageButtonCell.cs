/*
 * Draws a push-button cell whose face shows an image chosen by button state and scaled to the cell
 * height. ButtonState drives everything. The Enabled setter forces it to Normal or Disabled, and
 * the mouse and focus overrides move it among Pressed, Normal and Hot while leaving Disabled
 * alone. ButtonImage maps the state to a stored image, and Paint passes both to ButtonRenderer.
 * The image setters replace null with whatever NullButtonImage holds at that moment, so the
 * fallback image has to be assigned before the others.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView {

    /// <summary>
    /// ボタン画像を指定できるボタンセルクラス
    /// </summary>
    public class DataGridViewCustomImageButtonCell : System.Windows.Forms.DataGridViewButtonCell {

        /// <summary>
        /// ボタンが有効状態かどうかを格納するメンバ変数
        /// </summary>
        private bool _enabled;

        /// <summary>
        /// ホット状態のボタン画像を格納するメンバ変数
        /// </summary>
        protected Image _buttonImageHot;

        /// <summary>
        /// 通常状態のボタン画像を格納するメンバ変数
        /// </summary>
        protected Image _buttonImageNormal;

        /// <summary>
        /// 無効状態のボタン画像を格納するメンバ変数
        /// </summary>
        protected Image _buttonImageDisabled;

        /// <summary>
        /// 当該セルがボタンの際に指定ボタン画像が未指定の場合に表示する画像を格納するメンバ変数
        /// </summary>
        protected Image _buttonImageNull;

        /// <summary>
        /// 当該セルがボタンの際にボタンが表示状態であることを表す値を格納するメンバ変数
        /// </summary>
        protected bool _buttonVisible;

        /// <summary>
        /// ボタン枠を基準とした、ボタン画像描画のためのオフセットを格納するメンバ変数
        /// </summary>
        private int _buttonImageOffset;

        /// <summary>
        /// コンストラクタです。
        /// </summary>
        public DataGridViewCustomImageButtonCell() {
            // Defaults are enabled, Normal state and visible, plus a 2 pixel margin that Paint
            // subtracts on both sides when it works out the image height.
            this._enabled = true;
            this.ButtonState = PushButtonState.Normal;
            this._buttonVisible = true;
            this._buttonImageOffset = 2;
        }

        /// <summary>
        /// ボタンの有効/無効状態を設定/取得します。
        /// </summary>
        [Description("ボタンの有効/無効を設定/取得します。")]
        [Category("動作")]
        [DefaultValue(true)]
        public bool Enabled {
            get {
                return this._enabled;
            }
            set {
                this._enabled = value;
                // true resets any Hot or Pressed state to Normal, and false forces Disabled, which
                // the mouse and focus overrides then keep. Setting ButtonState directly does not
                // touch _enabled, so the two can disagree.
                this.ButtonState = value ? PushButtonState.Normal : PushButtonState.Disabled;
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
                return this._buttonVisible;
            }
            set {
                // The value is only stored here. While it is false, ButtonImage returns null and
                // Paint stops after the background.
                this._buttonVisible = value;
            }
        }

        /// <summary>
        /// ボタンの状態（通常/ホット/押下/無効/デフォルト）を設定/取得します。
        /// </summary>
        [Description("ボタンの状態（通常/ホット/押下/無効/デフォルト）を設定/取得します。")]
        [Category("動作")]
        [DefaultValue(PushButtonState.Normal)]
        public PushButtonState ButtonState { get; set; }

        /// <summary>
        /// 各種ボタン状態の画像が設定されていない場合に表示される画像を取得/設定します。
        /// </summary>
        [Description("各種ボタン画像が未指定の場合に表示する画像を設定/取得します。")]
        [Category("表示")]
        [DefaultValue((string)null)]
        public Image NullButtonImage {
            get {
                return this._buttonImageNull; 
            }
            set {
                // Changing this later does not update Normal, Disabled or Hot images that already
                // took the old fallback.
                this._buttonImageNull = value;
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
                return this._buttonImageNormal; 
            }
            set {
                // A null value is replaced by the fallback held at this moment. If NullButtonImage
                // is still null, null is stored.
                this._buttonImageNormal = (value == null) ? this._buttonImageNull : value;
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
                return this._buttonImageDisabled; 
            }
            set {
                // The null value falls back the same way as in NormalButtonImage.
                this._buttonImageDisabled = (value == null) ? this._buttonImageNull : value;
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
                return this._buttonImageHot; 
            }
            set {
                // The null value falls back the same way as in NormalButtonImage.
                this._buttonImageHot = (value == null) ? this._buttonImageNull : value;
            }
        }

        /// <summary>
        /// 状態に合致したボタン画像が設定されていなければ未設定時の画像を返却する。
        /// 表示状態がFalseであれば、画像はNullを返却する。
        /// </summary>
        public Image ButtonImage {
            get {
                // A hidden button yields null for every state. Paint treats that as nothing to
                // draw beyond the border and background.
                if (!this._buttonVisible) {
                    return null;
                }

                // Disabled and Hot have their own images. Pressed, Default and any other value
                // show the normal image, so a press changes only the button chrome drawn by
                // ButtonRenderer.
                switch (this.ButtonState) {
                    case PushButtonState.Disabled:
                        return this._buttonImageDisabled;
                    case PushButtonState.Hot:
                        return this._buttonImageHot;
                    case PushButtonState.Normal:
                        return this._buttonImageNormal;
                    case PushButtonState.Pressed:
                        return this._buttonImageNormal;
                    case PushButtonState.Default:
                        return this._buttonImageNormal;
                    default:
                        return this._buttonImageNormal;
                }
            }
        }

        /// <summary>
        /// 当オブジェクトを複製する。
        /// </summary>
        /// <returns>複製されたオブジェクト</returns>
        public override object Clone() {
            var cell = (DataGridViewCustomImageButtonCell)base.Clone();

            // NullButtonImage is copied first, so a null state image on the source gets the same
            // fallback in the clone.
            cell.NullButtonImage = this.NullButtonImage;
            cell.NormalButtonImage = this.NormalButtonImage;
            cell.DisabledButtonImage = this.DisabledButtonImage;
            cell.HotButtonImage = this.HotButtonImage;
            cell.ButtonState = this.ButtonState;
            // Enabled is assigned after ButtonState, and its setter resets the state to Normal or
            // Disabled. A Hot or Pressed state is therefore not carried into the clone.
            cell.Enabled = this.Enabled;
            cell.ButtonVisible = this.ButtonVisible;

            return cell;
        }

        /// <summary>
        /// マウスボタンが降下したときに発生するイベント
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseDown(DataGridViewCellMouseEventArgs e) {
            // Pressed lasts from mouse down until mouse up or leaving the cell. A disabled button
            // stays Disabled.
            this.ButtonState = (this.ButtonState.Equals(PushButtonState.Disabled)) ? PushButtonState.Disabled : PushButtonState.Pressed;
            base.OnMouseDown(e);
        }

        /// <summary>
        /// マウスが上昇したときに発生するイベント
        /// </summary>
        /// Disabled状態であれば状態を保持したまま上位クラスの処理を呼び出す
        /// <param name="e"></param>
        protected override void OnMouseUp(DataGridViewCellMouseEventArgs e) {
            // Releasing the mouse goes back to Normal rather than Hot. Disabled is kept.
            this.ButtonState = (this.ButtonState.Equals(PushButtonState.Disabled)) ? PushButtonState.Disabled : PushButtonState.Normal;
            base.OnMouseUp(e);
        }

        /// <summary>
        /// フォーカスが外れたときに発生するイベント
        /// </summary>
        /// Disabled状態であれば状態を保持したまま上位クラスの処理を呼び出す
        /// <param name="rowIndex"></param>
        /// <param name="throughMouseClick"></param>
        protected override void OnLeave(int rowIndex, bool throughMouseClick) {
            this.ButtonState = (this.ButtonState.Equals(PushButtonState.Disabled)) ? PushButtonState.Disabled : PushButtonState.Normal;
            base.OnLeave(rowIndex, throughMouseClick);
        }

        /// <summary>
        /// フォーカスを獲得したときに発生するイベント
        /// </summary>
        /// Disabled状態であれば状態を保持したまま上位クラスの処理を呼び出す
        /// <param name="rowIndex"></param>
        protected override void OnEnter(int rowIndex, bool throughMouseClick) {
            // Hot here follows focus entering the cell, not mouse hover.
            this.ButtonState = (this.ButtonState.Equals(PushButtonState.Disabled)) ? PushButtonState.Disabled : PushButtonState.Hot;
            base.OnEnter(rowIndex, throughMouseClick);
        }

        /// <summary>
        /// セルを描画する。セル標準の状態に加え、指定された画像を描画し、状態を確認できるようにする。
        /// </summary>
        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates elementState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts) {

            if (cellStyle == null) {
                throw new System.ArgumentNullException("cellStyle");
            }

            if ((paintParts & DataGridViewPaintParts.Border) != 0) {
                this.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);
            }

            Rectangle borderWidths = this.BorderWidths(advancedBorderStyle);

            // nextCellBounds is the area inside the border. BorderWidths puts the right and bottom
            // widths in Width and Height, so Right and Bottom are the sums of both sides. For a
            // 100x24 cell with only 1 pixel right and bottom borders, the area becomes 99x23 at
            // the same origin.
            Rectangle nextCellBounds = cellBounds;
            nextCellBounds.Offset(borderWidths.X, borderWidths.Y);
            nextCellBounds.Width -= borderWidths.Right;
            nextCellBounds.Height -= borderWidths.Bottom;

            SolidBrush cellBackground;

            Point cellAddress = this.DataGridView.CurrentCellAddress;
            // This is true only while this cell is current and an editing control exists. In that
            // case BackColor is used instead of the selection color.
            bool bCellIsCurrent = (cellAddress.X == this.ColumnIndex && cellAddress.Y == rowIndex && this.DataGridView.EditingControl != null);
            bool cellSelected = ((elementState & DataGridViewElementStates.Selected) != 0);
            if ((paintParts & DataGridViewPaintParts.SelectionBackground) != 0 && cellSelected && !bCellIsCurrent) {
                cellBackground = new SolidBrush(cellStyle.SelectionBackColor);
            } else {
                cellBackground = new SolidBrush(cellStyle.BackColor);
            }
            if ((paintParts & DataGridViewPaintParts.Background) != 0) {
                // The fill is skipped for any color that is not fully opaque and for an empty
                // area, so a translucent BackColor leaves the background unpainted.
                if (cellBackground.Color.A == 0xff && nextCellBounds.Width > 0 && nextCellBounds.Height > 0) {
                    graphics.FillRectangle(cellBackground, nextCellBounds);
                }
            }

            // The brush is disposed before the early return below, so it is released on both
            // paths.
            cellBackground.Dispose();

            if (this.ButtonImage == null) {
                return;
            }

            // imageBounds is computed separately from nextCellBounds. It moves by the left and top
            // widths but shrinks only by the right and bottom widths, because Width and Height are
            // used here rather than Right and Bottom.
            Rectangle borderWidth = this.BorderWidths(advancedBorderStyle);

            Rectangle imageBounds = cellBounds;
            imageBounds.X += borderWidth.X;
            imageBounds.Y += borderWidth.Y;
            imageBounds.Height -= borderWidth.Height;
            imageBounds.Width -= borderWidth.Width;

            // The image is scaled so its height fills the area minus the margin on both sides and
            // 2 more pixels. With a 23 pixel high area and a 16x16 image, the factor is (23 - 4 -
            // 2) / 16 = 1.0625. At a height of 6 pixels or less the factor is zero or negative.
            double factor = (imageBounds.Height - this._buttonImageOffset * 2 - 2) / (double)this.ButtonImage.Height;

            // The halves are truncated to integers. A 99x23 area at the origin has its center at
            // (49, 11).
            int imageCenterX = imageBounds.Left + (int)(imageBounds.Width / 2.0);
            int imageCenterY = imageBounds.Top + (int)(imageBounds.Height / 2.0);

            Size originalSize = this.ButtonImage.Size;

            // The width uses the same factor, which keeps the aspect ratio. It is not limited to
            // the cell width, so a wide image can overrun the area.
            Size imageSize = this.ZoomSize(originalSize, factor);

            // This centers the image on the area. A 17x17 image with center (49, 11) starts at
            // (41, 3).
            Rectangle imageDrawingArea = new Rectangle(
                imageCenterX - (int)(imageSize.Width / 2.0),
                imageCenterY - (int)(imageSize.Height / 2.0),
                imageSize.Width,
                imageSize.Height
            );

            // The button chrome for the current state is drawn over imageBounds and the image
            // inside imageDrawingArea. false means no focus cues are drawn.
            ButtonRenderer.DrawButton(
                graphics,
                imageBounds,
                this.ButtonImage,
                imageDrawingArea,
                false,
                this.ButtonState
            );
        }

        /// <summary>
        /// Both sides are multiplied by the factor and truncated toward zero. 16 x 1.0625 gives
        /// exactly 17, while 15 x 1.0625 = 15.9375 gives 15.
        /// </summary>
        private Size ZoomSize(Size original, double factor) {

            int width = (int)(original.Width * factor);
            int height = (int)(original.Height * factor);

            return new Size(width, height);
        }
    }
}
