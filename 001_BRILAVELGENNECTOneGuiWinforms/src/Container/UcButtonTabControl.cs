/*
 * A two-page container in which a pair of button-styled radio buttons stands in for the tab strip
 * of a TabControl whose tab items the designer sizes to one pixel high. Buttons and pages are both
 * tagged with a PageId. Clicking a button raises CheckedChanged, and the handler assigns
 * SelectedPage. The setter stores the id and calls SelectPage, which switches the tab, checks the
 * matching button and recolours both buttons. The colour properties only store values, so their
 * effect appears at Load and at the next page change. AddControlToPage fills a page by matching
 * its tag.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Container
{
    /// <summary>
    /// ボタンとタブを併用したタブコントロール.
    /// </summary>
    [Docking(DockingBehavior.Ask)]
    public partial class UcButtonTabControl : UserControl
    {
        /// <summary>
        /// ページボタンの高さのデフォルト値（単位：ピクセル）.
        /// </summary>
        public const float TAB_BUTTON_DEFAULT_HEIGHT = 50;
        /// <summary>
        /// 左右の列.
        /// </summary>
        public enum PageId : int
        {
            /// <summary>
            /// 左.
            /// </summary>
            Left, 

            /// <summary>
            /// 右.
            /// </summary>
            Right 
        }

        /// <summary>
        /// Holds the last id assigned to SelectedPage, even when the matching page is missing from
        /// the TabControl, and Load reapplies it.
        /// </summary>
        private PageId mSelectedPage;
        private Font mButtonFont;
        /// <summary>
        /// These colour fields are read only by UcButtonTabControl_Load and UpdateTabButtonColor. A
        /// colour assigned after Load leaves the buttons unchanged until the selected page changes.
        /// </summary>
        private Color mButtonSelectedBackColor;
        private Color mButtonSelectedForeColor;
        private Color mButtonDeselectedBackColor;
        private Color mButtonDeselectedForeColor;

        //--------------------------------
        /// <summary>
        /// 選択されているページIDの取得または設定. 本プロパティにページID（Left,Right）を指定するとページが切り替わる.
        /// </summary>
        [Category("動作")]
        [DefaultValue(PageId.Left)]
        [Description("選択されているページIDの取得または設定. 本プロパティにページID（Left,Right）を指定するとページが切り替わる.")]
        public PageId SelectedPage
        {
            get
            {
                return mSelectedPage;
            }
            set
            {
                // The id is stored before SelectPage runs. When SelectPage checks a button, the
                // CheckedChanged handler assigns SelectedPage again, and the nested call sees the
                // same id and finds the button already checked, which ends the recursion.
                mSelectedPage = value;
                SelectPage(value);
            }
        }

        //----------------------------------
        /// <summary>
        /// ボタンのフォント.
        /// </summary>
        [Category("外観")]
        [DefaultValue(typeof(Font), "Segoe UI, 10pt, style=Bold")]
        [Description("ボタンのフォント.")]
        public Font ButtonFont
        {
            get
            {
                return mButtonFont;
            }
            set
            {
                mButtonFont = value;
                this.tbBtnLeft.Font = value;
                this.tbBtnRight.Font = value;
            }
        }

        /// <summary>
        /// ボタンが選択されているときの背景色.
        /// </summary>
        [Category("外観")]
        [DefaultValue(typeof(Color), "Blue")]
        [Description("ボタンが選択されているときの背景色.")]
        public Color ButtonSelectedBackColor
        {
            get
            {
                return mButtonSelectedBackColor;
            }
            set
            {
                mButtonSelectedBackColor = value;
            }
        }
        //----------------------------------
        /// <summary>
        /// ボタンが選択されているときの前景色.
        /// </summary>
        [Category("外観")]
        [DefaultValue(typeof(Color), "White")]
        [Description("ボタンが選択されているときの前景色.")]
        public Color ButtonSelectedForeColor
        {
            get
            {
                return mButtonSelectedForeColor;
            }
            set
            {
                mButtonSelectedForeColor = value;
            }
        }

        //---
        /// <summary>
        /// ボタンが非選択のときの背景色.
        /// </summary>
        [Category("外観")]
        [DefaultValue(typeof(Color), "Gray")]
        [Description("ボタンが非選択のときの背景色.")]
        public Color ButtonDeselectedBackColor
        {
            get
            {
                return mButtonDeselectedBackColor;
            }
            set
            {
                mButtonDeselectedBackColor = value;
            }
        }
        /// <summary>
        /// ボタンが非選択のときの前景色
        /// </summary>
        [Category("外観")]
        [DefaultValue(typeof(Color), "White")]
        [Description("ボタンが非選択のときの前景色.")]
        public Color ButtonDeselectedForeColor
        {
            get
            {
                return mButtonDeselectedForeColor;
            }
            set
            {
                mButtonDeselectedForeColor = value;
            }
        }
        //-----------------------------
        /// <summary>
        /// ページボタンのデフォルト高さ.
        /// </summary>
        [Category("外観")]
        [DefaultValue(TAB_BUTTON_DEFAULT_HEIGHT)]
        [Description("ページボタンのデフォルト高さ.")]
        public float TabButtonDefaultHeight { get; set; }
        //-----------------------------
        /// <summary>
        /// ページボタンの表示有無.
        /// </summary>
        [Category("外観")]
        [DefaultValue(true)]
        [Description("ページボタンの表示有無.")]
        public bool ButtonsVisible
        {
            get
            {
                // Visibility is read back from the first layout row's height rather than from a
                // stored flag. A TabButtonDefaultHeight of 0 therefore makes the buttons read as
                // hidden even after ButtonsVisible is set to true.
                return this.tlpBase.RowStyles[0].Height > 0;
            }
            set
            {
                if (value)
                {
                    // The height is copied when this is assigned, so changing
                    // TabButtonDefaultHeight later resizes nothing until ButtonsVisible is set
                    // again. Example: the default 50 gives a 50-pixel button row, matching the
                    // designer's row.
                    this.tlpBase.RowStyles[0].Height = TabButtonDefaultHeight;
                }
                else
                {
                    this.tlpBase.RowStyles[0].Height = 0;
                }
            }
        }
        //=====================
        /// <summary>
        /// ボタン Left.
        /// </summary>
        public RadioButton BtnLeft
        {
            get { return this.tbBtnLeft; }
        }

        //-----------------------------
        /// <summary>
        /// ボタン Right.
        /// </summary>
        public RadioButton BtnRight
        {
            get { return this.tbBtnRight; }
        }

        //-------------------------
        /// <summary>
        /// ページのベースとなるTabControl.
        /// </summary>
        public TabControl TbControl
        {
            get
            {
                return this.tbControl;
            }
        }

        //--------------------------
        /// <summary>
        /// 左側のページ TabPage.
        /// </summary>
        public TabPage PageLeft
        {
            get
            {
                return this.tbPgLeft;
            }
        }

        //------------------------
        /// <summary>
        /// 右側のページ TabPage.
        /// </summary>
        public TabPage PageRight
        {
            get
            {
                return this.tbPgRight;
            }
        }

        //================================
        /// <summary>
        /// コンストラクタ.
        /// </summary>
        public UcButtonTabControl()
        {
            InitializeComponent();
            InitializeData();
            InitializeControl();
            // The order matters. InitializeData runs SelectedPage = Left before any handler is
            // attached. InitializeControl then tags the buttons, and only after that does
            // SubscribeEvent attach CheckedChanged, so the handler's cast of Tag never meets an
            // untagged button.
            SubscribeEvent();
        }
        /// <summary>
        /// 指定したページにコントロールを追加する.
        /// </summary>
        /// <param name="pageId">追加先のページID.</param>
        /// <param name="ctrl">追加するコントロール.</param>
        public void AddControlToPage(PageId pageId, Control ctrl)
        {
            foreach (TabPage pg in this.tbControl.TabPages)
            {
                // Pages without a Tag are skipped, and a tagged page must carry a PageId or the
                // cast throws. If no page matches pageId, for example after the caller removed it
                // through TbControl, ctrl is not added and no error is raised.
                if (pg != null && pg.Tag != null)
                {
                    var tmpId = (PageId)(pg.Tag);
                    if (tmpId == pageId)
                    {
                        if (pg.Controls.Count > 0)
                        {
                            // Clearing leaves this page holding only ctrl. Clear does not dispose
                            // the controls it removes, so they stay with their owner.
                            pg.Controls.Clear();
                        }
                        pg.Controls.Add(ctrl);
                    }
                }
            }
        }
        //-----------------------
        /// <summary>
        /// データ初期化.
        /// </summary>
        private void InitializeData()
        {
            this.TabButtonDefaultHeight = TAB_BUTTON_DEFAULT_HEIGHT;
            // At this point Font is the designer's 9pt Segoe UI, so the button font becomes Segoe
            // UI 10pt bold, matching the DefaultValue attribute.
            this.ButtonFont = new Font(this.Font.FontFamily, 10, FontStyle.Bold);
            this.ButtonSelectedBackColor = Color.Blue;
            this.ButtonSelectedForeColor = Color.White;
            this.ButtonDeselectedBackColor = Color.Gray;
            this.ButtonDeselectedForeColor = Color.White;
            // This runs SelectPage before tags and handlers exist. The designer has already
            // checked tbBtnLeft, so the call only selects tbPgLeft and applies the Left colours.
            this.SelectedPage = PageId.Left;
        }
        /// <summary>
        /// コントロール初期化.
        /// </summary>
        public void InitializeControl()
        {
            this.Dock = DockStyle.Fill;
            this.ButtonsVisible = true;
            // These tags are the only link between a button or page and its PageId.
            // TbBtn_CheckedChanged and AddControlToPage both read them.
            this.tbBtnLeft.Tag = PageId.Left;
            this.tbBtnRight.Tag = PageId.Right;
            this.tbBtnLeft.Font = new Font(this.Font, FontStyle.Bold);
            this.tbBtnRight.Font = new Font(this.Font, FontStyle.Bold);
            this.tbPgLeft.Tag = PageId.Left;
            this.tbPgRight.Tag = PageId.Right;
        }

        //--------------------------
        /// <summary>
        /// イベント登録.
        /// </summary>
        private void SubscribeEvent()
        {
            this.Load += UcButtonTabControl_Load;
            this.tbBtnLeft.CheckedChanged += new System.EventHandler(TbBtn_CheckedChanged);
            this.tbBtnRight.CheckedChanged += new System.EventHandler(TbBtn_CheckedChanged);
        }

        //---------------------------------
        /// <summary>
        /// ロードイベント。
        /// ボタンの色を初期化し、保持しているページを選択する.
        /// </summary>
        private void UcButtonTabControl_Load(object sender, EventArgs e)
        {
            // The fixed Left-selected colours are applied first. The SelectedPage assignment below
            // replaces them through UpdateTabButtonColor with the colours for the stored page,
            // using any colour values assigned after construction.
            this.tbBtnLeft.BackColor = this.ButtonSelectedBackColor;
            this.tbBtnLeft.ForeColor = this.ButtonSelectedForeColor;
            this.tbBtnRight.BackColor = this.ButtonDeselectedBackColor;
            this.tbBtnRight.ForeColor = this.ButtonDeselectedForeColor;

            // Every Load reapplies the stored selection, keeping a SelectedPage set before the
            // control was shown.
            this.SelectedPage = mSelectedPage;
        }
        //===========================================
        /// <summary>
        /// ラジオボタンチェック状態変更イベント.
        /// ページ切り替え.
        /// </summary>
        private void TbBtn_CheckedChanged(object sender, EventArgs e)
        {
            var rdBtn = sender as RadioButton;
            if (rdBtn != null)
            {
                // Checking one radio button unchecks the other, so this handler runs for both.
                // Only the newly checked button changes the page; the unchecked one is ignored.
                if (rdBtn.Checked)
                {
                    SelectedPage = (PageId)(rdBtn.Tag); 
                }
            }
        }
        //===============================================
        /// <summary>
        /// ページを選択. 
        /// </summary>
        /// <param name="id">選択するページID.</param>
        private void SelectPage(PageId id)
        {
            switch (id)
            {
                case PageId.Left:
                    // If the caller has removed this page through TbControl, neither the tab nor
                    // the button changes, yet the colours below still switch to this id.
                    if (this.tbControl.TabPages.Contains(this.tbPgLeft))
                    {
                        this.tbControl.SelectedTab = this.tbPgLeft;
                        if (this.tbBtnLeft != null)
                        {
                            if (this.tbBtnLeft.Checked == false)
                            {
                                this.tbBtnLeft.Checked = true;
                            }
                        }
                    }
                    UpdateTabButtonColor(id);
                    break;
                case PageId.Right:

                    if (this.tbControl.TabPages.Contains(this.tbPgRight))
                    {
                        this.tbControl.SelectedTab = this.tbPgRight;
                        if (this.tbBtnRight != null)
                        {
                            if (this.tbBtnRight.Checked == false)
                            {
                                this.tbBtnRight.Checked = true;
                            }
                        }
                    }
                    UpdateTabButtonColor(id);
                    break;
            }
        }

        /// <summary>
        /// Paints the selected button with the Selected colours and the other button with the
        /// Deselected colours. An id other than Left or Right leaves both unchanged.
        /// </summary>
        private void UpdateTabButtonColor(PageId selectedPageId)
        {
            switch (selectedPageId)
            {
                case PageId.Left:
                    this.tbBtnLeft.BackColor = this.ButtonSelectedBackColor;
                    this.tbBtnLeft.ForeColor = this.ButtonSelectedForeColor;
                    this.tbBtnRight.BackColor = this.ButtonDeselectedBackColor;
                    this.tbBtnRight.ForeColor = this.ButtonDeselectedForeColor;
                    break;
                case PageId.Right:
                    this.tbBtnRight.BackColor = this.ButtonSelectedBackColor;
                    this.tbBtnRight.ForeColor = this.ButtonSelectedForeColor;
                    this.tbBtnLeft.BackColor = this.ButtonDeselectedBackColor;
                    this.tbBtnLeft.ForeColor = this.ButtonDeselectedForeColor;
                    break;
            }
        }
    }
}
