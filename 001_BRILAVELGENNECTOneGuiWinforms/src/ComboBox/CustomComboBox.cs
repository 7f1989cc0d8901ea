/*
 * A WinForms combo box that widens its drop-down list to fit the longest item text, can stop the
 * mouse wheel from changing the selection, and can mute its selection-change notifications.
 * OnDropDown measures each item with the control's Font just before the list opens, and it asks
 * IsScrollBarDisplays whether a scroll bar width must be added. The three notification flags are
 * read on each change and default to true.
 */
namespace BRILAVEL.GENNECT.One.Gui.Winforms.ComboBox
{
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// 表示が調整可能なコンボボックス.
    /// - ドロップダウン時に、一覧の幅を表示内容に合わせる.
    /// </summary>
    public class CustomComboBox : System.Windows.Forms.ComboBox
    {
        /// <summary>
        /// Gets or sets 一度選択したコンボ要素の上でマウスホイールの調整を許可するか否か.
        /// </summary>
        [Category("Miscellaneous")]
        [Description("Whether the selected item spins by mouse wheeling.")]
        [DefaultValue(false)]
        public bool SpinWheel { get; set; } = false;

        /// <summary>
        /// コンストラクタ.
        /// </summary>
        public CustomComboBox()
        {
        }

        #region override function
        /// <summary>
        /// SpinWheel が false のとき、マウスホイール操作をキャンセルする.
        /// </summary>
        /// <param name="e">マウスイベント引数.</param>
        protected override void OnMouseWheel(MouseEventArgs e)
        {
            // SpinWheel defaults to false, so the wheel is blocked unless enabled. Marking the
            // event handled before base runs keeps the native control from moving the selection.
            if (!this.SpinWheel)
            {
                ((HandledMouseEventArgs)e).Handled = true;
            }

            // Base still runs in both cases, so MouseWheel subscribers are notified even when
            // spinning is blocked.
            base.OnMouseWheel(e);
        }

        /// <summary>
        /// ドロップダウン時の一覧ウインドウに対し、大きさを計算して大きさを割り当てる.
        /// </summary>
        /// <param name="e">ドロップダウンイベント引数.</param>
        protected override void OnDropDown(System.EventArgs e)
        {
            // The scroll bar width is reserved only when the item count makes the list tall enough
            // to need a scroll bar, because the bar takes room from the item text.
            int ScrollBarWidth = IsScrollBarDisplays() ?
                            SystemInformation.VerticalScrollBarWidth : 0;
            const int Margin = 30;

            int MinimalRectWidth = this.Width;     // Minimal Width
            // Starting at the control's width means only items wider than the box change the
            // result. Example: Width 120, longest item measuring 150.4 px, scroll bar 17 and
            // Margin 30 give (int)197.4 = 197.
            int MaxWidth = MinimalRectWidth;        // For width adjustment

            using (Graphics g = CreateGraphics())
            {
                foreach (var item in this.Items)
                {
                    if (item == null)
                    {
                        continue;
                    }

                    // 最大文字列幅を DropDownWidth に割り当てる.
                    MaxWidth = System.Math.Max(MaxWidth, (int)(g.MeasureString(item.ToString(), Font).Width + ScrollBarWidth + Margin));
                }
            }

            // DropDownWidth is assigned only when an item needs more room than the box. Otherwise
            // the previous DropDownWidth stays, including one widened by an earlier drop-down.
            if (MaxWidth > MinimalRectWidth)
            {
                DropDownWidth = MaxWidth;
            }
            
            base.OnDropDown(e);
        }


        // ----------------------------------------
        // 選択変更イベント通知の有効・無効.
        #region

        /// <summary>
        /// Gets or sets 選択インデックス変更イベント通知が有効か.
        /// </summary>
        public bool IsSelectedIndexChangedEventEnabled { get; set; } = true;
        /// <summary>
        /// Gets or sets 選択値変更イベント通知が有効か.
        /// </summary>
        public bool IsSelectedValueChangedEventEnabled { get; set; } = true;
        /// <summary>
        /// Gets or sets 選択アイテム変更イベント通知が有効か.
        /// </summary>
        public bool IsSelectedItemChangedEventEnabled { get; set; } = true;
        #endregion

        /// <summary>
        /// 通知が有効なときのみ、選択インデックス変更イベントを発生させる.
        /// </summary>
        /// <param name="e">EventArgs.</param>
        protected override void OnSelectedIndexChanged(System.EventArgs e)
        {
            // Returning before base skips everything base does for this change, including raising
            // SelectedIndexChanged. The value and item overrides below follow the same rule.
            if (!this.IsSelectedIndexChangedEventEnabled)
            {
                return;
            }

             base.OnSelectedIndexChanged(e);
        }

        /// <summary>
        /// 通知が有効なときのみ、選択値変更イベントを発生させる.
        /// </summary>
        /// <param name="e">EventArgs.</param>
        protected override void OnSelectedValueChanged(System.EventArgs e)
        {
            if (!this.IsSelectedValueChangedEventEnabled)
            {
                return;
            }

            base.OnSelectedValueChanged(e);
        }

        /// <summary>
        /// 通知が有効なときのみ、選択アイテム変更イベントを発生させる.
        /// </summary>
        /// <param name="e">EventArgs.</param>
        protected override void OnSelectedItemChanged(System.EventArgs e)
        {
            if (!this.IsSelectedItemChangedEventEnabled)
            {
                return;
            }

            base.OnSelectedItemChanged(e);
        }


        /// <summary>
        /// ドロップダウンにスクロールバーの表示が発生しているか.
        /// </summary>
        /// <returns>ドロップダウン一覧にスクロールバーの必要がある量のリストアイテムが存在すれば true.</returns>
        private bool IsScrollBarDisplays()
        {
            // Example: ItemHeight 15 and 7 items give 15 × 7 + 2 = 107, which exceeds a
            // DropDownHeight of 100, so the scroll bar width is added.
            int height = this.DropDownHeight;

            // ItemHeight:  アイテム1行あたりの高さ（pixel）
            // Items.Count: アイテム個数
            return this.ItemHeight * this.Items.Count + 2 > height;
        }
        #endregion
    }
}
