/*
 * Turns two buttons and a context menu into a split button. Every item added to ctmMenu gets a
 * click handler, so choosing an item selects it. The icon button steps to the next item, and the
 * selected item's image is copied onto the icon. The down button raises DropDownMenu and then
 * opens the menu. Each path that selects an item raises this control's Click event afterwards.
 */
using System;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class ButtonMenuControl : UserControl
    {
        /// <summary>
        /// メニュー項目
        /// </summary>
        public ToolStripItemCollection Items { get { return ctmMenu.Items; } }

        private int mSelectIndex = -1;

        /// <summary>
        /// 選択された項目
        /// </summary>
        public int SelectIndex
        {
            get
            {
                return mSelectIndex;
            }
            set
            {
                // Setting the same index does nothing, and so does any index at or above the item
                // count. For example, with 3 items, setting 3 is ignored.
                if ((mSelectIndex != value) && (value < ctmMenu.Items.Count))
                {
                    mSelectIndex = value;
                    // A negative index, such as -1, is stored, but the icon keeps its last image.
                    if (value >= 0)
                    {
                        btnIcon.Image = ctmMenu.Items[value].Image;
                    }
                }
            }
        }

        /// <summary>
        /// サブボタン
        /// </summary>
        public Button Button { get { return btnIcon; } }

        /// <summary>
        /// クリック
        /// </summary>
        public event EventHandler Click;

        /// <summary>
        /// ドロップダウンメニュー
        /// </summary>
        public event EventHandler DropDownMenu;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ButtonMenuControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// クリック
        /// </summary>
        protected virtual void OnClickEvent()
        {
            if (Click != null)
            {
                Click.Invoke(this, new EventArgs());
            }
        }

        /// <summary>
        /// ドロップダウンメニュー
        /// </summary>
        protected virtual void OnDropDownMenu()
        {
            if (DropDownMenu != null)
            {
                DropDownMenu.Invoke(this, new EventArgs());
            }
        }

        private void CtmMenu_ItemAdded(object sender, ToolStripItemEventArgs e)
        {
            // Each item that enters the collection is wired here, so items added later also select
            // themselves when clicked.
            e.Item.Click += MenuItem_Click;
        }

        private void MenuItem_Click(object sender, EventArgs e)
        {
            SelectIndex = ctmMenu.Items.IndexOf(sender as ToolStripMenuItem);
            // Click is raised even when the index did not change, because the setter ignores an
            // unchanged value but this call does not.
            OnClickEvent();
        }

        private void BtnIcon_Click(object sender, EventArgs e)
        {
            if (ctmMenu.Items.Count != 0)
            {
                // The index wraps around, so the icon cycles through the items. With 3 items:
                // -1→0, 0→1, 2→0.
                SelectIndex = (SelectIndex + 1) % ctmMenu.Items.Count;
                OnClickEvent();
            }
        }

        private void BtnDown_Click(object sender, EventArgs e)
        {
            if (ctmMenu.Items.Count != 0)
            {
                // DropDownMenu handlers run before the menu is shown. The menu opens 2 pixels
                // below this control's bottom edge.
                OnDropDownMenu();
                ctmMenu.Show(this, new System.Drawing.Point(0, this.Height + 2));
            }
        }
    }
}
