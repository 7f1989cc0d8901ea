/*
 * An abstract base that lets the user pick channels: it takes channel lists per instrument key and
 * builds one data grid per key inside expandable panels hosted by a ChannelInfoPanel. It also
 * handles select-all, clear-all, text search and show-checked switching. mChannels is the caller's
 * dictionary, modelChannels holds new ChannelInfo objects built from it, and viewChannels holds
 * per-key lists of those same objects. The grids display viewChannels through one BindingSource
 * per key. Filtering refills the viewChannels lists from modelChannels and resets the bindings, so
 * a check made in any view lands on the object the model counts. The constructor's order matters:
 * data, then grids, then the info panel, then counts and events.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    [TypeDescriptionProvider(typeof(AbstractControlTypeDescriptionProvider<ChannelSelectPanelBase, UserControl>))]
    public abstract class ChannelSelectPanelBase : UserControl
    {
        /// <summary>
        /// The dictionary passed to the constructor, held by reference.
        /// </summary>
        protected Dictionary<string, List<ChannelInfo>> mChannels;
        /// <summary>
        /// The full channel set per key; checked counts and report flags are read from here.
        /// </summary>
        public Dictionary<string, List<ChannelInfo>> modelChannels;
        /// <summary>
        /// The displayed subset per key. These lists are the BindingSource data, so they are
        /// cleared and refilled in place, never replaced.
        /// </summary>
        protected Dictionary<string, List<ChannelInfo>> viewChannels;

        protected ChannelInfoPanel infoPanel = new ChannelInfoPanel();
        /// <summary>
        /// One panel per key; each panel's Tag holds that key for lookups in viewChannels and
        /// dgvSources.
        /// </summary>
        protected List<ExpandPanelForDataGridView> panels = new List<ExpandPanelForDataGridView>();

        public List<System.Windows.Forms.DataGridView> dgvs = new List<System.Windows.Forms.DataGridView>();
        protected Dictionary<string, BindingSource> dgvSources = new Dictionary<string, BindingSource>();

        /// <summary>
        /// False until the first click on the display switch; while false, the next click keeps
        /// only checked channels.
        /// </summary>
        private bool chSelectFilter = false;

        private IContainer components;

        /// <summary>
        /// Sum of channel counts over all keys, for example 3 + 5 = 8, passed to UpdateChannelCount
        /// next to the checked count.
        /// </summary>
        private int totalChCount = 0;
        /// <summary>
        /// Adds to the current total instead of resetting it, so each call accumulates.
        /// </summary>
        private void GetTotalChCount(Dictionary<string, List<ChannelInfo>> channels)
        {
            foreach (var item in channels)
            {
                this.totalChCount += channels[item.Key.ToString()].Count;
            }
        }

        /// <summary>
        /// InitData must come first because the grids bind to dgvSources. InitializeInfoPanel needs
        /// the panels from InitializeDgvPanels, and a derived MakeDataGridView override runs here,
        /// before the derived constructor's body.
        /// </summary>
        public ChannelSelectPanelBase(Dictionary<string, List<ChannelInfo>> channels)
        {
            InitializeComponent();

            GetTotalChCount(channels);
            InitData(channels);
            InitializeDgvPanels();
            InitializeInfoPanel();
            InitializeControl();
            SubscribeEvent();
        }

        /// <summary>
        /// Creates only mChannels; modelChannels, viewChannels and the grids stay unset.
        /// </summary>
        public ChannelSelectPanelBase()
        {
            mChannels = new Dictionary<string, List<ChannelInfo>>();
        }

        #region 画面初期化

        private void InitData(Dictionary<string, List<ChannelInfo>> channels)
        {
            this.mChannels = channels;

            // Each entry is a new ChannelInfo constructed from the caller's, so both the lists and
            // the objects are distinct from the caller's.
            this.modelChannels = channels.ToDictionary(
                kv => kv.Key,
                kv => kv.Value.Select(c => new ChannelInfo(c)).ToList());

            // New lists with the same objects, so ticking a grid row sets IsChecked on the object
            // modelChannels also holds.
            this.viewChannels = modelChannels.ToDictionary(
                kv => kv.Key,
                kv => new List<ChannelInfo>(kv.Value));

            foreach (var item in viewChannels)
            {
                // An empty DataMember binds the grid to the list itself.
                dgvSources[item.Key] = new BindingSource(item.Value, string.Empty);
            }
        }

        private void InitializeDgvPanels()
        {
            foreach (var item in viewChannels)
            {
                System.Windows.Forms.DataGridView dgv = this.MakeDataGridView(item.Key);

                int heightWork = 0;
                // Example: 4 channels, a row height of 22 and visible headers give 4×22 + 22 + 6 =
                // 116, enough height for every row.
                int rowHeight = dgv.RowTemplate.Height;
                foreach (ChannelInfo ch in item.Value)
                {
                    heightWork += rowHeight;
                }
                if (dgv.ColumnHeadersVisible)
                {
                    heightWork += rowHeight;
                }
                dgv.Height = heightWork + 6; // dgvの白枠分の領域確保

                infoPanel.MakeChannelTree();
                EnableDoubleBuffering(dgv);

                dgvs.Add(dgv);
                var expandPanel = new ExpandPanelForDataGridView { Title = item.Key, Expand = true };
                // The calculated-channel key gets a localized title, while Tag keeps the raw key
                // for lookups.
                if (item.Key == "CALC#999999999")
                {
                    expandPanel.Title = Resources.Txt_CalcChannels;
                }
                expandPanel.Tag = item.Key;
                expandPanel.AddControl(dgv);
                panels.Add(expandPanel);
                // Commits checkbox edits at once, so the count updates as soon as a box is
                // clicked.
                dgv.CurrentCellDirtyStateChanged += dgv_CurrentCellDirtyStateChanged;
            }
        }

        /// <summary>
        /// Column order is IsChecked at index 0 and Name at index 1; overrides and handlers that
        /// index columns depend on it. With AutoGenerateColumns off, only the columns added here
        /// appear.
        /// </summary>
        protected virtual System.Windows.Forms.DataGridView MakeDataGridView(string instrument)
        {
            System.Windows.Forms.DataGridView dgv = new System.Windows.Forms.DataGridView()
            {
                Width = 300,
                AutoGenerateColumns = false,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToOrderColumns = false,
                AllowUserToResizeRows = false,
                DataSource = dgvSources[instrument],
                ColumnHeadersVisible = false,
                RowHeadersVisible = false,
                Tag = instrument
            };

            DataGridViewCustomCheckBoxColumn cbColumn = new DataGridViewCustomCheckBoxColumn();
            cbColumn.Name = "IsChecked";
            cbColumn.DataPropertyName = "IsChecked";
            cbColumn.CheckedImage = Resources.CHECK_ON_ENABLE_LARGE;
            cbColumn.DisabledCheckedImage = Resources.CHECK_ON_DISABLE_LARGE;
            cbColumn.UncheckedImage = Resources.CHECK_OFF_ENABLE_LARGE;
            cbColumn.DisabledUncheckedImage = Resources.CHECK_OFF_DISABLE_LARGE;
            cbColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            cbColumn.TrueValue = true;
            cbColumn.FalseValue = false;
            cbColumn.Width = 25;
            cbColumn.HeaderText = "";

            DataGridViewTextBoxColumn txtColumn = new DataGridViewTextBoxColumn();
            txtColumn.Name = "Name";
            txtColumn.DataPropertyName = "Name";
            txtColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            txtColumn.HeaderText = Resources.Txt_ChannelDisplayName;

            dgv.Columns.Add(cbColumn);
            dgv.Columns.Add(txtColumn);

            return dgv;
        }

        private void InitializeInfoPanel()
        {
            foreach (ExpandPanelForDataGridView eP in this.panels)
            {
                infoPanel.AddExpandButtonPanel(eP);
            }

            this.infoPanel.Dock = DockStyle.Fill;
            this.Controls.Add(infoPanel);
        }

        private void InitializeControl()
        {
            infoPanel.UpdateChannelCount(GetChannelCount(), this.totalChCount);
        }

        private void SubscribeEvent()
        {
            Load += ChannelSelectPanel_Load;

            infoPanel.BtnDisplaySwitchClickEvent += BtnDisplaySwitchClickEvent;
            infoPanel.BtnAllReleaseEvent += BtnAllReleaseEvent;
            infoPanel.BtnAllSelectEvent += BtnAllSelectEvent;
            infoPanel.TbxSearchEvent += TbxSearchEvent;
        }

        /// <summary>
        /// Rebuilds the tree and makes each grid reread its list once the control has loaded.
        /// </summary>
        private void ChannelSelectPanel_Load(object sender, System.EventArgs e)
        {
            infoPanel.MakeChannelTree();
            foreach (var key in dgvSources.Keys.ToList())
            {
                dgvSources[key].ResetBindings(false);
            }
        }

        private void dgv_CurrentCellDirtyStateChanged(object sender, System.EventArgs e)
        {
            System.Windows.Forms.DataGridView dgv = (System.Windows.Forms.DataGridView)sender;
            int x = dgv.CurrentCellAddress.X;
            int y = dgv.CurrentCellAddress.Y;
            if (dgv.IsCurrentCellDirty)
            {
                // Without this commit, the bound IsChecked would not change until the cell lost
                // focus, and the count below would lag one click behind.
                dgv.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
            infoPanel.UpdateChannelCount(this.GetChannelCount(), this.totalChCount);
        }

        /// <summary>
        /// 選択されているチャンネル数を返します
        /// </summary>
        /// <returns>選択されているチャンネル数</returns>
        private int GetChannelCount()
        {
            int cnt = 0;
            foreach (var key in dgvSources.Keys.ToList())
            {
                List<ChannelInfo> lst = modelChannels[key];

                foreach (ChannelInfo ch in lst)
                {
                    if (ch.IsChecked == true)
                    {
                        cnt++;
                    }
                }
            }
            return cnt;
        }

        /// <summary>
        /// 表示ボタンをクリックした際に、選択中のchが表示されるようにします。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnDisplaySwitchClickEvent(object sender, System.EventArgs e)
        {
            try
            {
                foreach (var key in dgvSources.Keys.ToList())
                {
                    List<ChannelInfo> lst = new List<ChannelInfo>(modelChannels[key]);

                    string text = GetTextBoxWord();
                    if (!string.IsNullOrEmpty(text))
                    {
                        lst = GetTextFilteredChList(lst, text);
                    }

                    if (chSelectFilter == false)
                    {
                        lst = GetSelectChList(lst);
                    }

                    this.viewChannels[key].Clear();
                    this.viewChannels[key].AddRange(lst);
                    // The list was changed in place, so the binding must be reset for the grid to
                    // show it.
                    this.dgvSources[key].ResetBindings(false);
                }
                // Row counts changed, so each grid's height is recomputed.
                ResizeDGV();
                infoPanel.MakeChannelTree();
            }
            finally
            {
                ChangeBtnDisplaySwitchState();
            }
        }

        private void ChangeBtnDisplaySwitchState()
        {
            if (chSelectFilter == true)
            {
                chSelectFilter = false;
                return;
            }

            chSelectFilter = true;
        }

        /// <summary>
        /// 全解除ボタンをクリックした際に、表示中のチャンネルのチェックを全て外します。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void BtnAllReleaseEvent(object sender, System.EventArgs e)
        {
            foreach (ExpandPanelForDataGridView eP in panels)
            {
                if (eP.Expand == true)
                {
                    foreach (ChannelInfo ch in viewChannels[eP.Tag.ToString()])
                    {
                        ch.IsChecked = false;
                    }
                    dgvSources[eP.Tag.ToString()].ResetBindings(false);
                }
            }
            infoPanel.UpdateChannelCount(this.GetChannelCount(), this.totalChCount);
        }

        /// <summary>
        /// 全選択をクリックした際に、表示中のチャンネルのチェックを全てつけます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnAllSelectEvent(object sender, System.EventArgs e)
        {
            foreach (ExpandPanelForDataGridView eP in panels)
            {
                if (eP.Expand == true)
                {
                    foreach (ChannelInfo ch in viewChannels[eP.Tag.ToString()])
                    {
                        ch.IsChecked = true;
                    }
                    dgvSources[eP.Tag.ToString()].ResetBindings(false);
                }
            }
            infoPanel.UpdateChannelCount(this.GetChannelCount(), this.totalChCount);
        }

        /// <summary>
        /// 表示対象にフィルタを掛けます
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TbxSearchEvent(object sender, System.EventArgs e)
        {
            TextBox tbx = (TextBox)sender;
            string text = tbx.Text;

            foreach (var key in dgvSources.Keys.ToList())
            {
                List<ChannelInfo> lst = new List<ChannelInfo>(modelChannels[key]);
                lst = GetTextFilteredChList(lst, text);
                if (infoPanel.BtnDisplaySwitchClickFlag == true)
                {
                    lst = GetSelectChList(lst);
                }

                this.viewChannels[key].Clear();
                this.viewChannels[key].AddRange(lst);
                this.dgvSources[key].ResetBindings(false);
            }
            ResizeDGV();
            infoPanel.MakeChannelTree();
        }

        /// <summary>
        /// TBXで指定したフィルタを掛けます
        /// </summary>
        /// <param name="list"></param>
        /// <param name="searchword"></param>
        private List<ChannelInfo> GetTextFilteredChList(List<ChannelInfo> list, string searchword)
        {
            List<ChannelInfo> retList = list.Where(l => l.Name.Contains(searchword)).ToList();
            return retList;
        }

        /// <summary>
        /// フィルタ用のワードを取得します
        /// </summary>
        /// <returns></returns>
        private string GetTextBoxWord()
        {
            return infoPanel.GetTextBoxWord();
        }

        /// <summary>
        /// データグリッドビューをリサイズします
        /// </summary>
        private void ResizeDGV()
        {
            int heightWork = 0;
            int rowHeight = 0;
            foreach (System.Windows.Forms.DataGridView dgv in dgvs)
            {
                rowHeight = dgv.RowTemplate.Height;
                heightWork = rowHeight * dgv.Rows.Count;
                if (dgv.ColumnHeadersVisible)
                {
                    heightWork += rowHeight;
                }
                dgv.Height = heightWork + 6; // dgvの白枠分の領域確保
            }
        }

        /// <summary>
        /// スクロールバーが表示されないように調整する
        /// </summary>
        private void AdjustScreenHeight()
        {
            try
            {
                // コントロールが表示されているスクリーンのサイズを取得
                int height = System.Windows.Forms.Screen.GetBounds(this).Height;
                height = (int)(height * 0.8);

                if (height < this.Height)
                {
                    this.Height = height;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// 選択中のCHリストを返却
        /// </summary>
        /// <param name="list"></param>
        /// <returns></returns>
        private List<ChannelInfo> GetSelectChList(List<ChannelInfo> list)
        {
            List<ChannelInfo> retList = list.Where(l => l.IsChecked == true).ToList();
            return retList;
        }

        /// <summary>
        /// Works on the control's runtime type and sets DoubleBuffered to true; it is applied to
        /// each grid before the grid is added to dgvs.
        /// </summary>
        public static void EnableDoubleBuffering(System.Windows.Forms.Control control)
        {
            // DoubleBufferedプロパティは、通常はprotectedなので
            // 拡張メソッドからではアクセスできない。そこで、リフレクション
            // を使って見えないものを見えるようにする。
            System.Type type = control.GetType();
            System.Reflection.BindingFlags flags =
                System.Reflection.BindingFlags.Instance |
                System.Reflection.BindingFlags.NonPublic |
                System.Reflection.BindingFlags.SetProperty;
            type.InvokeMember("DoubleBuffered", flags, null, control, new object[] { true });
        }

        #endregion

        #region 抽象メソッド

        /// <summary>
        /// Derived classes attach their grid event handlers here. The base never calls it, so each
        /// derived constructor must call it after the base has filled dgvs.
        /// </summary>
        protected abstract void SubscribeDataGridViewEvent();

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sets font, scaling, margin and default size; it runs first in the main constructor,
        /// before any grids are built.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new System.Drawing.SizeF(13F, 32F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "ChannelSelectPanelBase";
            this.Size = new System.Drawing.Size(150, 200);
            this.ResumeLayout(false);
        }
    }
}
