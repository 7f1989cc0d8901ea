/*
 * Draws a directional arrow image on top of a standard WinForms button. The constructor makes one
 * bitmap for each direction from a single embedded image and keeps them in a dictionary. On each
 * paint, the button draws its usual face, then looks up the bitmap for the current direction. It
 * insets the client area by the margin, scales the bitmap to fit that area with its aspect ratio
 * kept, centres it, and draws it. The button also refuses the form's default-button state.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Button
{
    /// <summary>
    /// ドロップダウンコントロールを備えたボタン ※ 矢印の方向調整可
    /// </summary>
    public class CustomDropDownArrowButton : System.Windows.Forms.Button
    {
        /// <summary>
        /// 矢印の方向
        /// </summary>
        public enum DropDownArrowDirectionType
        {
            /// <summary>
            /// Down is the default set in the constructor and uses the embedded image unrotated.
            /// </summary>
            Down,
            Up,
            Left,
            Right
        }

        /// <summary>
        /// 矢印の方向プロパティ
        /// </summary>
        public DropDownArrowDirectionType DropDownButtonDirection { get; set; }

        /// <summary>
        /// 矢印のイメージの位置調整用プロパティ
        /// 値の増減で上下左右に移動
        /// </summary>
        public System.Windows.Forms.Padding DropDownButtonImageMargin { get; set; }

        /// <summary>
        /// デフォルトのボタンの矢印
        /// </summary>
        private System.Drawing.Image mDefaultDropDownArrowBitmap = ImageIconUtility.GetEmbeddedImage("DROPDOWN_ARROW_EMBEDDED_16.png");

        /// <summary>
        /// 方向調整後の矢印をDictionaryに持たせ使いまわす
        /// </summary>
        private Dictionary<DropDownArrowDirectionType, System.Drawing.Image> mDirectionDropDownArrowBitmapDictionary = new Dictionary<DropDownArrowDirectionType, System.Drawing.Image>();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public CustomDropDownArrowButton()
        {
            // The embedded image itself serves as Down, and the other three directions are clones,
            // so rotating them leaves the Down bitmap unchanged.
            var baseDefaultArrowBitmap = (System.Drawing.Bitmap)mDefaultDropDownArrowBitmap;
            var upDirectionBitmap = (System.Drawing.Bitmap)baseDefaultArrowBitmap.Clone();
            // Rotating 180 degrees and then flipping horizontally amounts to a vertical flip, so
            // the down arrow points up while its left-right layout stays as it was.
            upDirectionBitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX);

            var leftDirectionBitmap = (System.Drawing.Bitmap)baseDefaultArrowBitmap.Clone();
            // A 90-degree clockwise turn makes a down-pointing arrow point left, and the
            // 270-degree turn below makes it point right.
            leftDirectionBitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone);

            var rightDirectionBitmap = (System.Drawing.Bitmap)baseDefaultArrowBitmap.Clone();
            rightDirectionBitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone);


            // All four enum values get an entry here, so the lookups done while painting find a
            // bitmap for any defined direction.
            mDirectionDropDownArrowBitmapDictionary[DropDownArrowDirectionType.Down] = baseDefaultArrowBitmap;
            mDirectionDropDownArrowBitmapDictionary[DropDownArrowDirectionType.Up] = upDirectionBitmap;
            mDirectionDropDownArrowBitmapDictionary[DropDownArrowDirectionType.Left] = leftDirectionBitmap;
            mDirectionDropDownArrowBitmapDictionary[DropDownArrowDirectionType.Right] = rightDirectionBitmap;

            this.DropDownButtonDirection = DropDownArrowDirectionType.Down;
            // A margin of 1 insets the arrow area by one pixel on each side, which takes 2 pixels
            // off both the width and the height.
            this.DropDownButtonImageMargin = new Padding(1);
        }

        /// <summary>
        /// 再描画イベント
        /// </summary>
        /// <param name="pevent">再描画するイベントの引数</param>
        protected override void OnPaint(PaintEventArgs pevent)
        {
            //継承元のボタンを描画
            base.OnPaint(pevent);

            //ドロップダウンの矢印の描画位置を計算
            System.Drawing.Rectangle dropDownIconRect = CalculateImageSizeLocation(this.ClientRectangle);

            //計算してるのをもとに矢印を描写
            DrawDropDownArrowImage(pevent.Graphics, dropDownIconRect);
        }

        /// <summary>
        /// 他にNET Wiverのタブにあるボタンが飲み込む形でEnterを押して消えるバグ対策
        /// </summary>
        /// <param name="value"></param>
        public override void NotifyDefault(bool value)
        {
            // Passes false whatever value arrives, so the button is never shown or treated as the
            // form's default button.
            base.NotifyDefault(false);
        }

        /// <summary>
        /// ボタンの矢印部分の描写位置調整
        /// </summary>
        /// <param name="buttonRect">ボタンそのものの矩形</param>
        /// <returns>ボタンの矢印イメージの描画位置</returns>
        private System.Drawing.Rectangle CalculateImageSizeLocation(System.Drawing.Rectangle buttonRect)
        {
            // 矢印の描画すべき矩形の定義
            System.Drawing.Rectangle dropDownIconRect = new System.Drawing.Rectangle(buttonRect.X + this.DropDownButtonImageMargin.Left,
                                                                                     buttonRect.Y + this.DropDownButtonImageMargin.Top,
                                                                                     buttonRect.Width - this.DropDownButtonImageMargin.Horizontal,
                                                                                     buttonRect.Height - this.DropDownButtonImageMargin.Vertical);

            // This uses the same bitmap that DrawDropDownArrowImage draws, so the fitted rectangle
            // matches the image that is actually painted.
            var image = mDirectionDropDownArrowBitmapDictionary[DropDownButtonDirection];
            return ZoomRectangleKeepingAspectRatio(image, dropDownIconRect);
        }

        /// <summary>
        /// ボタンの矢印のイメージを描写
        /// </summary>
        /// <param name="g">再描画を行うグラフィックス</param>
        /// <param name="imageDrawingRect">矢印イメージを描く範囲</param>
        private void DrawDropDownArrowImage(System.Drawing.Graphics g, System.Drawing.Rectangle imageDrawingRect)
        {
            var image = mDirectionDropDownArrowBitmapDictionary[DropDownButtonDirection];
            g.DrawImage(image, imageDrawingRect);
        }

        /// <summary>
        /// 方向調整後の矢印の縦横比を保持したまま拡縮させる
        /// </summary>
        /// <param name="image">デフォルトの矢印</param>
        /// <param name="imageArea">ボタンの矢印の描画位置</param>
        /// <returns>拡縮後の矢印サイズ</returns>
        private System.Drawing.Rectangle ZoomRectangleKeepingAspectRatio(System.Drawing.Image image, System.Drawing.Rectangle imageArea)
        {
            // Rectangle is a struct, so changing ret leaves the caller's imageArea as it was.
            System.Drawing.Rectangle ret = imageArea;

            double wRatio = (double)imageArea.Width / image.Width;
            double hRatio = (double)imageArea.Height / image.Height;
            // Taking the smaller ratio makes the image fit in both dimensions. For example, a
            // 16x16 image in a 30x20 area gives ratios 1.875 and 1.25, so 1.25 is used and the
            // image becomes 20x20.
            double ratio = wRatio < hRatio ? wRatio : hRatio;

            ret.Height = System.Convert.ToInt32(image.Height * ratio);
            ret.Width = System.Convert.ToInt32(image.Width * ratio);

            // Centres the scaled image in the leftover space. In the example above, X moves by (30
            // - 20) / 2 = 5 and Y by 0. Convert.ToInt32 rounds to the nearest integer, with ties
            // going to the even number.
            ret.X += System.Convert.ToInt32((imageArea.Width - (image.Width * ratio)) / 2);
            ret.Y += System.Convert.ToInt32((imageArea.Height - (image.Height * ratio)) / 2);

            return ret;
        }

    }
}
