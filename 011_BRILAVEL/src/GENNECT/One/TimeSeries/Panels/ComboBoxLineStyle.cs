/*
 * An owner-drawn ComboBox that lists line styles as sample lines instead of text. The constructor
 * adds one item per dashPattern entry (ten items, named "0" to "9"), hooks DrawItem and selects
 * the first item. DrawItem then draws each item as a 3-pixel black line using the pattern for its
 * index, and Value is simply the selected index.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Panels
{
    /// <summary>
    /// 線コンボボックス
    /// </summary>
    /// <remarks></remarks>
    public class ComboBoxLineStyle : ComboBox
    {
        /// <summary>
        /// 値
        /// </summary>
        /// <value></value>
        /// <remarks></remarks>
        [SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode", Justification = "Constructor does not call")]
        public int Value
        {
            get
            {
                // Value is the index into dashPattern, or -1 when nothing is selected.
                return this.SelectedIndex;
            }
            set
            {
                // Values below -1 or above 9 make SelectedIndex throw ArgumentOutOfRangeException;
                // -1 clears the selection.
                this.SelectedIndex = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// ダッシュパターン
        /// </summary>
        /// <remarks></remarks>
        private Dictionary<int, float[]> dashPattern = new Dictionary<int, float[]>()
        {
            { 0, null },
            { 1, new float[]{ 2f, 1f } },
            { 2, new float[]{ 1f, 1f } },
            { 3, new float[]{ 2f, 1f, 1f, 1f } },
            { 4, new float[]{ 2f, 1f, 2f, 1f, 1f, 1f } },
            { 5, new float[]{ 2f, 1f, 1f, 1f, 1f, 1f } },
            { 6, new float[]{ 2f, 1f, 2f, 1f, 1f, 1f, 1f, 1f } },
            { 7, new float[]{ 4f, 1f } },
            { 8, new float[]{ 4f, 1f, 1f, 1f } },
            { 9, new float[]{ 4f, 1f, 1f, 1f, 1f, 1f } },
        };

        /// <summary>
        /// 線コンボボックスコンストラクタ
        /// </summary>
        public ComboBoxLineStyle()
        {
            InitializeComponent();

            // One item per pattern. The text is only the index and is never shown, because
            // DrawItem paints lines instead.
            for (int i = 0; i < dashPattern.Count; ++i)
            {
                this.Items.Add(i.ToString(CultureInfo.InvariantCulture));
            }

            this.DrawItem += new DrawItemEventHandler(this.ComboBoxLineStyle_DrawItem);
            // The item list must be filled before index 0 can be selected.
            this.SelectedIndex = 0;
        }

        /// <summary>
        /// OnPaint
        /// </summary>
        /// <param name="pe">イベント引数</param>
        /// <remarks></remarks>
        protected override void OnPaint(System.Windows.Forms.PaintEventArgs pe)
        {
            base.OnPaint(pe);
        }

        /// <summary>
        /// 項目描画イベント
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータ</param>
        private void ComboBoxLineStyle_DrawItem(object sender, DrawItemEventArgs e)
        {
            // The background is drawn first, so the selection highlight lies under the line.
            e.DrawBackground();

            // A disabled control is covered in dark gray across its whole client area, not just
            // this item.
            if (!this.Enabled)
            {
                e.Graphics.FillRectangle(new SolidBrush(System.Drawing.Color.DarkGray), this.ClientRectangle);
            }

            // GDI+ scales DashPattern entries by the pen width, so with width 3 the pattern {2, 1}
            // draws 6-pixel dashes with 3-pixel gaps.
            using (Pen pen = new Pen(Color.Black, 3))
            {
                int y = e.Bounds.Y + (e.Bounds.Height / 2);
                // Index 0 has a null pattern, and index -1 (the edit area with no selection) has
                // no entry; both keep the solid default.
                if (this.dashPattern.ContainsKey(e.Index) && this.dashPattern[e.Index] != null)
                {
                    pen.DashPattern = this.dashPattern[e.Index];
                    pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom;
                }

                // A horizontal line across the item at mid height, 2 pixels in from each side.
                e.Graphics.DrawLine(pen, e.Bounds.Left + 2, y, e.Bounds.Right - 2, y);
            }

            // The focus rectangle is drawn last, on top of the line.
            e.DrawFocusRectangle();
        }

        /// <summary>
        /// コンテナ
        /// </summary>
        /// <remarks></remarks>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// リソースの破棄
        /// </summary>
        /// <param name="disposing">デストラクタ判定</param>
        /// <remarks></remarks>
        protected override void Dispose(bool disposing)
        {
            // components is never assigned, so only the base disposal runs.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region コンポーネント デザイナで生成されたコード

        /// <summary>
        /// コンポーネント初期化
        /// </summary>
        /// <remarks></remarks>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ComboBoxLineStyle
            // 
            this.DrawMode = DrawMode.OwnerDrawFixed;
            this.MaxDropDownItems = 9;
            this.ResumeLayout(false);

        }

        /// <summary>
        /// 項目取得
        /// </summary>
        /// <returns>項目コレクション</returns>
        /// <remarks></remarks>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new System.Windows.Forms.ComboBox.ObjectCollection Items
        {
            get
            {
                // Hidden from designer serialization, so the items added by the constructor are
                // not also written into a host form's designer code.
                return base.Items;
            }
        }
        #endregion
    }
}
