/*
 * Hosts a channel list inside an ExpandButtonPanels control, together with a selected-count label,
 * a search box, a display-switch toggle and an all-select/all-release button. It keeps the toggle
 * states itself and raises its public events from the button clicks and search text changes,
 * leaving filtering and selection to subscribers. The control handlers are attached in Load rather
 * than in the constructor, and resizing is passed on to the hosted panel.
 */
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    public partial class ChannelInfoPanel : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Holds which action the next click of btnAllRelease performs: false raises
        /// BtnAllReleaseEvent and true raises BtnAllSelectEvent. The button text is set to match
        /// wherever this changes.
        /// </summary>
        private bool BtnAllReleaseState = false;      //false:全解除 true:全選択
        
        #region 公開プロパティ
        /// <summary>
        /// Flipped on each display-switch click before BtnDisplaySwitchClickEvent is raised, so
        /// subscribers read the new state.
        /// </summary>
        public bool BtnDisplaySwitchClickFlag { get; private set; }          //false:非表示 true:表示
        #endregion

        #region 公開イベント
        public event System.EventHandler BtnDisplaySwitchClickEvent;
        public event System.EventHandler BtnAllReleaseEvent;
        public event System.EventHandler BtnAllSelectEvent;
        public event System.EventHandler TbxSearchEvent;
        #endregion

        #region コンストラクタ
        public ChannelInfoPanel()
        {
            InitializeComponent();
            this.Load += this.ChannelInfoPanel_Load;
            this.BtnDisplaySwitchClickFlag = false; //非表示
        }
        #endregion

        #region 公開メソッド
        public void AddExpandButtonPanel(ExpandPanelForDataGridView expandButtonPanel)
        {
            // Copies this control's Tag onto the host on every call, then subscribes so that a
            // click on the added panel's extract button re-expands the host and lays it out again.
            this.ebpChannelPanel.Tag = this.Tag;
            this.ebpChannelPanel.ControlAdd(expandButtonPanel);
            expandButtonPanel.ExtractButtonClickEvent += this.P_ExtractButtonClickEvent;
        }

        public void UpdateChannelCount(int selected_cnt, int totalChCount)
        {
            // With 3 of 10 channels selected, the label reads the resource text followed by "
            // 3/10".
            this.lblSelectCountInfo.Text = string.Format(Resources.Txt_lbl_SelectChCount + @" {0}/{1}", selected_cnt, totalChCount);
        }
                
        public void MakeChannelTree()
        {
            this.ebpChannelPanel.MakeChannelTree();
        }
        
        public void ResizePanel()
        {
            this.ebpChannelPanel.ResizePanel();
        }

        /// <summary>
        /// Lets the owner set the button state without raising any event. State 1 makes the next
        /// click raise BtnAllSelectEvent; any other value makes it raise BtnAllReleaseEvent.
        /// </summary>
        public void SetBtnAllSelectOrRelease(int state)
        {
            if (state == 1)
            {
                this.btnAllRelease.Text = Resources.Txt_Btn_AllSelect;
                this.BtnAllReleaseState = true;
            }
            else
            {
                this.btnAllRelease.Text = Resources.Txt_Btn_AllRelease;
                this.BtnAllReleaseState = false;
            }
        }        
        #endregion

        #region イベント
        private void ChannelInfoPanel_Load(object sender, System.EventArgs e)
        {
            // The handlers are attached here, so clicks, typing and resizes do nothing until the
            // control has loaded.
            this.Resize += this.ChannelInfoPanel_Resize;            
            this.tbxSearch.KeyPress += this.TbxSearch_KeyPress;
            this.btnDisplaySwitch.Click += this.BtnDisplaySwitch_Click;
            this.btnAllRelease.Click += this.BtnAllRelease_Click;
            this.tbxSearch.TextChanged += this.TbxSearch_TextChanged;
        }

        /// <summary>
        /// ExpandButtonPanelが最小化時のイベント(サイドバーを開く等の処理)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void P_ExtractButtonClickEvent(object sender, System.EventArgs e)
        {
            this.ebpChannelPanel.ExpandMode(0,string.Empty);
            this.ebpChannelPanel.ResizePanel();
        }

        private void ChannelInfoPanel_Resize(object sender, System.EventArgs e)
        {
            this.ebpChannelPanel.ResizePanel();
        }
        #endregion

        #region GUI部分 コントロールのイベント処理メソッド郡
        private void BtnDisplaySwitch_Click(object sender, System.EventArgs e)
        {
            if (this.BtnDisplaySwitchClickFlag == true)
            {
                this.btnDisplaySwitch.Image = global::BRILAVEL.GENNECT.One.Gui.Winforms.Properties.Resources.CHECK_NARROW_DOWN_DISABLE;
                this.BtnDisplaySwitchClickFlag = false;
            }
            else
            {
                this.btnDisplaySwitch.Image = global::BRILAVEL.GENNECT.One.Gui.Winforms.Properties.Resources.CHECK_NARROW_DOWN_ABLE;
                this.BtnDisplaySwitchClickFlag = true;
            }
            if (this.BtnDisplaySwitchClickEvent != null)
            {
                this.BtnDisplaySwitchClickEvent(sender, e);
            }            
        }

        private void BtnAllRelease_Click(object sender, System.EventArgs e)
        {
            //false:全解除 true:全選択
            if (this.BtnAllReleaseState == false)
            {
                // The state flips before the event is raised, so a handler that calls
                // SetBtnAllSelectOrRelease overrides the flip.
                this.btnAllRelease.Text = Resources.Txt_Btn_AllSelect;
                this.BtnAllReleaseState = true;

                if (this.BtnAllReleaseEvent != null)
                {
                    this.BtnAllReleaseEvent(sender, e);
                }
            }
            else
            {
                this.btnAllRelease.Text = Resources.Txt_Btn_AllRelease;
                this.BtnAllReleaseState = false;
                if (this.BtnAllSelectEvent != null)
                {
                    this.BtnAllSelectEvent(sender, e);
                }
            }
        }
        #endregion
        #region 検索窓
        private void TbxSearch_KeyPress(object sender, KeyPressEventArgs e)
        {
            string text = this.tbxSearch.Text;

            //  文字列が空なら、半角ブランクまたは全角ブランクを入力できないようにする。
            if (string.IsNullOrEmpty(text))
            {
                // 0x3000 is the full-width (ideographic) space. A leading half- or full-width
                // space is swallowed only while the box is empty, so spaces typed after other text
                // are accepted.
                if (e.KeyChar == ' ' || e.KeyChar == 0x3000)
                {
                    e.Handled = true;
                    return;
                }
            }
            return;
        }

        private void TbxSearch_TextChanged(object sender, System.EventArgs e)
        {
            // Raised on every text change, including changes made in code; the event carries no
            // text, and GetTextBoxWord returns the current value.
            if (this.TbxSearchEvent != null)
            {
                System.Windows.Forms.TextBox autoTextBox = (System.Windows.Forms.TextBox)sender;
                this.TbxSearchEvent(sender, e);
            }
        }

        public string GetTextBoxWord()
        {
            return this.tbxSearch.Text;
        }
        #endregion
    }    
}
