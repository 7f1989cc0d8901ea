/*
 * Shows one ChannelAxisPanel per model name, found in MetaInfo.ModelName of the selected channels
 * of one wave. Tag must hold that wave number as a boxed int, because every method unboxes it with
 * (int)Tag. UpdateChannelAxisInfoPanel rebuilds the panels. The check, focus and enable updaters
 * read the layout and axis models again, group the results by model name and push them into the
 * matching panel. Models without a panel are skipped. ChannelEvent from any child panel is
 * re-raised with this control as the sender.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.ViewModel;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// 各チャンネルのスケール設定
    /// </summary>
    public partial class ChannelAxisInfoPanel : UserControl
    {
        #region プロパティ

        /// <summary>
        /// ViewModel
        /// </summary>
        public WaveViewerViewModel ViewModel { get { return WaveViewerViewModel.GetInstance(); } }

        #region イベントハンドラー

        /// <summary>
        /// Channelイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public event ChannelEventHandler ChannelEvent;

        #endregion イベントハンドラー

        #endregion プロパティ

        #region 関数

        public ChannelAxisInfoPanel()
        {
            InitializeComponent();
        }

        /// <summary>
        /// チャンネル軸パネルの更新
        /// </summary>
        public void UpdateChannelAxisInfoPanel(bool isSettingEnabled)
        {
            //TAGはWave_noになってる。
            epbPanels.Tag = this.Tag;

            // Old panels are removed first, so the rebuild starts from an empty container and no
            // model gets two panels.
            epbPanels.ClearControl();

            //モデルシリアル別のチャンネル番号リストの取得
            Dictionary<string, List<string>> visibleInstrumentChannels = GetInstrumentVisibleChannelsDictionary((int)this.Tag);
            List<string> instrumentKeys = visibleInstrumentChannels.Keys.ToList();

            // One panel is built per model name. If no channel is selected, the dictionary is
            // empty and the container stays empty.
            foreach (string key in instrumentKeys)
            {
                ChannelAxisPanel channelAxisPanel = new ChannelAxisPanel((int)this.Tag, key, visibleInstrumentChannels[key]);
                //管理していない機器は設定を無効にする。
                if (!isSettingEnabled)
                {
                    // Panels are disabled only when the caller passes false. Otherwise they keep
                    // their own default state.
                    channelAxisPanel.UpdateSettingEnability(false);
                }
                epbPanels.AddControl(channelAxisPanel);

                // The handler is attached to each new panel, so events from the rebuilt set reach
                // OnChannelEvent.
                channelAxisPanel.ChannelEvent += ChannelAxisPanel_ChannelEvent;
            }
        }

        /// <summary>
        /// チェック状態の更新
        /// </summary>
        public void UpdateChannelAxisCheckState()
        {
            int wave_no = (int)this.Tag;

            // 各機種のチェック状態を格納する辞書
            Dictionary<string, Dictionary<string, bool>> modelCheckStates =
                new Dictionary<string, Dictionary<string, bool>>();

            // すべてのチャンネルのチェック状態を一度に取得
            AxisDataManagerY manager = WaveViewerModel.GetInstance().WaveViewerPlotModels[wave_no].AxisDataManagerY;
            Dictionary<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> channelDict =
                WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary;

            List<string> channelKeys = channelDict.Keys.ToList();

            // Only selected channels that also have Y-axis data are collected. Channels failing
            // either check keep whatever state their panel already shows.
            foreach (string channelId in channelKeys)
            {
                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject channelObject = channelDict[channelId];

                // 選択されていないチャンネルはスキップ
                if (!channelObject.Selected) continue;

                // チャンネルのCheckedを取得
                AxisDataY axisDataY = manager.GetAxisDataByChannelId(channelId);
                if (axisDataY == null) continue;

                // ModelName is the grouping key. It must match the key given to ChannelAxisPanel
                // in UpdateChannelAxisInfoPanel, or GetChannelAxisPanel will not find the panel.
                string modelSerial = channelObject.MetaInfo.ModelName;
                bool isChecked = axisDataY.IsVisible;

                // 機種ごとのディクショナリに格納
                if (!modelCheckStates.ContainsKey(modelSerial))
                {
                    modelCheckStates[modelSerial] = new Dictionary<string, bool>();
                }
                // Result shape: model name → (channel ID → visible flag). For example: {A: {ch1:
                // true, ch3: false}}.
                modelCheckStates[modelSerial][channelId] = isChecked;
            }

            // 各機種のチェック状態を更新
            List<string> modelKeys = modelCheckStates.Keys.ToList();
            foreach (string modelSerial in modelKeys)
            {
                // Null means epbPanels holds no panel for this model name, and that model's states
                // are dropped.
                ChannelAxisPanel panel = GetChannelAxisPanel(modelSerial);
                if (panel != null)
                {
                    panel.UpdateCheckStateWithoutRaisingEvent(modelCheckStates[modelSerial]);
                }
            }
        }

        /// <summary>
        /// フォーカス状態の更新
        /// </summary>
        public void UpdateChannelAxisFocusState()
        {
            int wave_no = (int)this.Tag;

            // 各機種のフォーカス状態を格納する辞書
            Dictionary<string, Dictionary<string, bool>> modelFocusStates =
                new Dictionary<string, Dictionary<string, bool>>();

            // すべてのチャンネルのフォーカス状態を一度に取得
            AxisDataManagerY manager = WaveViewerModel.GetInstance().WaveViewerPlotModels[wave_no].AxisDataManagerY;
            Dictionary<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> channelDict =
                WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary;

            // Every channel in the wave is compared against this single focus channel ID.
            string focusChannel = WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].ChannelData.FocusChannel;

            List<string> channelKeys = channelDict.Keys.ToList();

            foreach (string channelId in channelKeys)
            {
                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject channelObject = channelDict[channelId];

                // 選択されていないチャンネルはスキップ
                if (!channelObject.Selected) continue;

                // チャンネルのフォーカス状態を取得
                AxisDataY axisDataY = manager.GetAxisDataByChannelId(channelId);
                if (axisDataY == null) continue;

                string modelSerial = channelObject.MetaInfo.ModelName;
                // The flag comes from the channel's own axis data. It is true when IsContain
                // reports the focus channel ID for that axis.
                bool isFocused = axisDataY.IsContain(focusChannel);

                // 機種ごとのディクショナリに格納
                if (!modelFocusStates.ContainsKey(modelSerial))
                {
                    modelFocusStates[modelSerial] = new Dictionary<string, bool>();
                }
                modelFocusStates[modelSerial][channelId] = isFocused;
            }

            // 各機種のフォーカス状態を更新
            List<string> modelKeys = modelFocusStates.Keys.ToList();
            foreach (string modelSerial in modelKeys)
            {
                ChannelAxisPanel panel = GetChannelAxisPanel(modelSerial);
                if (panel != null)
                {
                    // Each panel gets focus flags for its own channels only.
                    panel.UpdateFocusState(modelFocusStates[modelSerial]);
                }
            }
        }

        /// <summary>
        /// 機器ごとの有効/無効状態を更新
        /// </summary>
        /// <param name="isEnabled">設定変更可能かどうか</param>
        public void UpdateSettingEnability(bool isEnabled)
        {
            int wave_no = (int)this.Tag;

            // 使用中の機器シリアルのセットを作成
            HashSet<string> usedModelSerials = new HashSet<string>();
            Dictionary<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> channelDict =
                WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary;

            List<string> channelKeys = channelDict.Keys.ToList();

            foreach (string channelId in channelKeys)
            {
                LayoutMeta.WaveObject.ChannelDataObject.ChannelObject channelObject = channelDict[channelId];
                if (!channelObject.Selected) continue;

                string modelSerial = channelObject.MetaInfo.ModelName;
                usedModelSerials.Add(modelSerial);
            }

            // 各機器の表示状態を更新
            foreach (string modelSerial in usedModelSerials)
            {
                ChannelAxisPanel panel = GetChannelAxisPanel(modelSerial);
                if (panel != null)
                {
                    // The same enable flag goes to every panel found for a used model.
                    panel.UpdateSettingEnability(isEnabled);
                }
            }
        }

        #region イベントレイズ

        /// <summary>
        /// Channel変更イベントレイズ
        /// </summary>
        /// <param name="args"></param>
        protected virtual void OnChannelEvent(ChannelEventArgs args)
        {
            // Re-raised with this control as the sender, not the child panel.
            if (ChannelEvent != null)
                ChannelEvent.Invoke(this, args);
        }

        #endregion

        #region プライベート関数

        /// <summary>
        /// モデル別の有効チャンネル番号リストを取得
        /// </summary>
        /// <param name="wave_no"></param>
        /// <returns></returns>
        private Dictionary<string, List<string>> GetInstrumentVisibleChannelsDictionary(int wave_no)
        {
            Dictionary<string, List<string>> instrumentChannels = new Dictionary<string, List<string>>();
            Dictionary<string, LayoutMeta.WaveObject.ChannelDataObject.ChannelObject> channelDictionary =
                WaveViewerModel.GetInstance().LayoutMeta.Wave[wave_no].ChannelData.ChannelDictionary;

            List<string> keys = channelDictionary.Keys.ToList();

            // Channel IDs keep the dictionary's enumeration order within each list. Example: ch1
            // (A, selected), ch2 (B, selected), ch3 (A, not selected) gives {A: [ch1], B: [ch2]}.
            foreach (string channelId in keys)
            {
                bool isSelect = channelDictionary[channelId].Selected;
                string instrumentSerial = channelDictionary[channelId].MetaInfo.ModelName;

                if (isSelect)
                {
                    //機器のディクショナリにキーが存在していなければ追加。
                    if (!instrumentChannels.ContainsKey(instrumentSerial))
                    {
                        instrumentChannels[instrumentSerial] = new List<string>();
                    }

                    instrumentChannels[instrumentSerial].Add(channelId);
                }
            }

            // The result is empty when no channel of the wave is selected.
            return instrumentChannels;
        }

        /// <summary>
        /// ChannelAxisPanelを取得する
        /// </summary>
        /// <param name="modelSerial">機器シリアル</param>
        /// <returns>ChannelAxisPanel（見つからなければnull）</returns>
        private ChannelAxisPanel GetChannelAxisPanel(string modelSerial)
        {
            // Lookup is by model name, the same key used to build the panels.
            return epbPanels.GetChannelAxisPanel(modelSerial);
        }
        #endregion

        #endregion 関数

        #region イベントハンドラー

        private void ChannelAxisPanel_ChannelEvent(object sender, ChannelEventArgs e)
        {
            OnChannelEvent(e);
        }
        #endregion

        private void ChannelAxisInfoPanel_Resize(object sender, System.EventArgs e)
        {
            // Any size change of this control relays out the child panels.
            epbPanels.ResizePanel();
        }
    }
}
