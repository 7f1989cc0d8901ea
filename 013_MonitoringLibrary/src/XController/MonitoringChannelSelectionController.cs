/*
 * Sits between a channel selection form and two MonitoringChannelRepository instances. The model
 * repository holds the full channel state loaded at startup; the view repository holds what is
 * being shown, refilled from the model and then filtered. Startup passes product info to the model
 * repository, and its completion is passed on to StartupCompleted subscribers on the form's UI
 * thread. Check changes go to both repositories, while queries and saving read only the model
 * repository. Refreshing always fills the view repository first, then filters it, then hands it to
 * the form.
 */
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XViews;
using System;
using System.Collections.Generic;
using System.Linq;
using BRILAVEL.GENNECT.One.Common.Model;
using System.Windows.Forms;

namespace MonitoringLibrary.XController
{
    /// <summary>
    /// モニタリング対象チャンネル選択画面のコントローラクラス
    /// </summary>
    public class MonitoringChannelSelectionController
    {
        /// <summary>
        /// 画面
        /// </summary>
        private MonitoringChannelSelectionFrm mChannelSelectionView;

        /// <summary>
        /// モニタリングチャンネル管理インターフェース(View参照)
        /// </summary>
        private MonitoringChannelRepository mRepositoryView;

        /// <summary>
        /// モニタリングチャンネル管理インターフェース(Model参照)
        /// </summary>
        private MonitoringChannelRepository mRepositoryModel;

        /// <summary>
        /// 画面
        /// </summary>
        public MonitoringChannelSelectionFrm ChannelSelectionView { get => mChannelSelectionView; }

        /// <summary>
        /// モニタリングチャンネル管理インターフェース(View参照)
        /// </summary>
        public MonitoringChannelRepository RepositoryView { get => mRepositoryView; }

        /// <summary>
        /// モニタリングチャンネル管理インターフェース(Model参照)
        /// </summary>
        public MonitoringChannelRepository RepositoryModel { get => mRepositoryModel; }


        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="view">モニタリングチャンネル選択画面</param>
        public MonitoringChannelSelectionController(MonitoringChannelSelectionFrm view)
        {
            // Two separate repositories are created; only the refresh and update methods below put
            // data into the view one.
            mChannelSelectionView = view;
            mRepositoryModel = new MonitoringChannelRepository();
            mRepositoryView = new MonitoringChannelRepository();

            // Subscribed once here. The handler takes only a sender, so the repository's event
            // uses its own delegate type rather than EventHandler.
            RepositoryModel.StartupCompleted += OnStartupCompleted;
        }

        #region デリゲートメソッド

        /// <summary>
        /// 初期化結果イベント
        /// </summary>
        public event EventHandler StartupCompleted;

        /// <summary>
        /// 初期化結果イベント通知処理
        /// </summary>
        private void OnStartupCompleted(object sender)
        {
            // Nothing is raised when there are no subscribers, no form, or a hidden form, so a
            // completion that arrives while the form is hidden is not delivered.
            if (this.StartupCompleted != null)
            {
                if (ChannelSelectionView == null) { return; }
                if (!ChannelSelectionView.Visible) { return; };

                //初期化処理が別スレッドで動くため、UIスレッドで通知する
                ChannelSelectionView.Invoke(this.StartupCompleted, this, EventArgs.Empty);
            }
        }

        #endregion

        #region モデルへの指示用メソッド

        /// <summary>
        /// 初期化処理
        /// </summary>
        /// <param name="productInfo">機器情報</param>
        /// <param name="connectTimeout">コネクトタイムアウトミリ秒</param>
        /// <param name="receiveTimeout">受信タイムアウトミリ秒</param>
        public void Startup(List<Dictionary<string, object>> productInfo, int connectTimeout = 1000, int receiveTimeout = 3000)
        {
            // Timeouts default to 1000 ms for connect and 3000 ms for receive; completion is
            // reported through OnStartupCompleted.
            RepositoryModel.Startup(productInfo, connectTimeout, receiveTimeout);
        }

        #endregion

        #region ビューへの指示用メソッド

        /// <summary>
        /// ビューを更新する（クリア＞セット＞表示全更新）
        /// </summary>
        /// <param name="filterText">指定文字列によるリストのフィルタ結果を表示する場合に使用する文字列</param>
        /// <param name="isCheckedOnly">チェック済みのみ表示する際はTrueがセットされる。</param>
        public void RefreshChannelView(string filterText = "", bool isCheckedOnly = false)
        {
            // This is a full rebuild: the view repository is emptied and every model key is copied
            // again with ChannelType.All, so no earlier filter carries over. ToList takes a
            // snapshot of the keys before the loop.
            RepositoryView.Clear();

            //モデルをコピーして渡す
            foreach(string key in RepositoryModel.Repository.Keys.ToList())
            {
                RepositoryView.Repository[key] = RepositoryModel.Get(key, ChannelInfo.ChannelType.All);
            }

            FilterChannelView(filterText, isCheckedOnly);

            // The whole dictionary is redrawn, then the group list enablement is worked out again
            // from the new contents.
            ChannelSelectionView.Refresh(RepositoryView.Repository);
            ChannelSelectionView.GroupList_EnabledSetting();
        }

        /// <summary>
        /// ビューを更新する（表示更新）
        /// </summary>
        /// <param name="instrument">機器ID</param>
        /// <param name="type">チャンネル種別</param>
        /// <param name="filterText">指定文字列によるリストのフィルタ結果を表示する場合に使用する文字列</param>
        /// <param name="isCheckedOnly">チェック済みのみ表示する際はTrueがセットされる。</param>
        public void UpdateChannelView(string instrument, ChannelInfo.ChannelType type = ChannelInfo.ChannelType.All, string filterText = "", bool isCheckedOnly = false)
        {
            //見た目のDictionaryを直接更新する
            RepositoryView.Repository[instrument] = RepositoryModel.Get(instrument, type);

            // The filters run over the whole view repository, but only this instrument's entry is
            // sent to the form.
            FilterChannelView(filterText, isCheckedOnly); 
            
            ChannelSelectionView.Update(new Dictionary<string, List<ChannelInfo>>() { { instrument, RepositoryView.Repository[instrument] } });
        }

        /// <summary>
        /// ビューを更新する（表示更新）
        /// </summary>
        /// <param name="mapInstrumentType">機器とチャンネル種別の対応</param>
        /// <param name="filterText">指定文字列によるリストのフィルタ結果を表示する場合に使用する文字列</param>
        /// <param name="isCheckedOnly">チェック済みのみ表示する際はTrueがセットされる。</param>
        public void UpdateChannelView(Dictionary<string, ChannelInfo.ChannelType> mapInstrumentType, string filterText = "", bool isCheckedOnly = false)
        {
            //見た目のDictionaryを直接更新する
            RepositoryView.Repository = RepositoryModel.Get(mapInstrumentType);

            // Here the view repository is replaced wholesale by the model's result for the given
            // instruments and types, so instruments missing from mapInstrumentType drop out of the
            // view before filtering.
            FilterChannelView(filterText, isCheckedOnly);

            ChannelSelectionView.Update(RepositoryView.Repository);
        }
        #endregion

        #region ビューとモデル共通用メソッド

        /// <summary>
        /// チェック状態の変更（1件）（ビューとモデル双方を更新する）
        /// </summary>
        /// <param name="instrument">機器ID</param>
        /// <param name="id">チャンネル番号</param>
        /// <param name="isChecked">チェック状態 True:チェック状態にする False:チェック外す</param>
        public void SetCheckState(string instrument, string id, bool isChecked)
        {
            // Both copies must change: the view copy drives what the form shows, and the model
            // copy is what GetAllChecked and the counts read.
            RepositoryView.SetCheckState(instrument, id, isChecked);
            RepositoryModel.SetCheckState(instrument, id, isChecked);
        }

        /// <summary>
        /// チェック状態の変更（リスト指定）（ビューとモデル双方を更新する）
        /// </summary>
        /// <param name="mapInstrumentChannels">チェック対象のチャンネルリスト</param>
        /// <param name="isChecked">チェック状態 True:チェック状態にする False:チェック外す</param>
        public void SetCheckState(Dictionary<string, List<ChannelInfo>> mapInstrumentChannels, bool isChecked)
        {
            RepositoryView.SetCheckState(mapInstrumentChannels, isChecked);
            RepositoryModel.SetCheckState(mapInstrumentChannels, isChecked);
        }

        /// <summary>
        /// チェック状態の変更（すべて）（ビューとモデル双方を更新する）
        /// </summary>
        /// <param name="isChecked">チェック状態 True:チェック状態にする False:チェック外す</param>
        public void SetAllCheckState(bool isChecked)
        {
            // Same double update as above, here model first and then view.
            RepositoryModel.SetAllCheckState(isChecked);
            RepositoryView.SetAllCheckState(isChecked);
        }

        /// <summary>
        /// チェック状態の変更（すべて）（ビューとモデル双方を更新する）
        /// </summary>
        /// <param name="mapInstrumentType">指定された機器とチャンネル種別の対応を取る</param>
        /// <param name="isChecked">チェック状態 True:チェック状態にする False:チェック外す</param>
        public void SetAllCheckState(Dictionary<string, ChannelInfo.ChannelType> mapInstrumentType, bool isChecked)
        {
            // Limits the change to the instruments and channel types in the map, the same map that
            // UpdateChannelView takes.
            RepositoryModel.SetAllCheckState(mapInstrumentType, isChecked);
            RepositoryView.SetAllCheckState(mapInstrumentType, isChecked);
        }

        /// <summary>
        /// チェック状態が選択中のチャンネル情報を取得する
        /// </summary>
        /// <returns>機器とチャンネル情報</returns>
        public Dictionary<string, List<ChannelInfo>> GetAllChecked()
        {
            // Reads the model repository, which FilterChannelView never filters, so checked
            // channels hidden by the current filter still count; GetAllCheckedCount below does the
            // same.
            return RepositoryModel.GetAllChecked();
        }

        /// <summary>
        /// チェック状態が選択中のチャンネル総数を取得する
        /// </summary>
        /// <returns>チェックが選択中のチャンネル総数</returns>
        public int GetAllCheckedCount()
        {
            return RepositoryModel.GetAllCheckedCount();
        }

        /// <summary>
        /// 指定された機器におけるのチャンネル種別の集計
        /// </summary>
        /// <param name="instrument">機器ID</param>
        /// <returns>機器のチャンネル種別とチャンネル数の対応</returns>
        public Dictionary<ChannelInfo.ChannelType, int> GetChannelTypeCount(string instrument)
        {
            // Counts come from the model repository, so they don't depend on the current view
            // filter.
            return RepositoryModel.GetChannelTypeCount(instrument);
        }

        /// <summary>
        /// 選択済みチャンネルを保存する
        /// </summary>
        /// <param name="selectedChannels">（クラス外から使用されている）</param>
        public void SaveSelectedChannels(Dictionary<string, List<ChannelInfo>> selectedChannels)
        {
            // The given dictionary is written through SSUSetting.SystemManager as passed; the
            // current check state is not read here.
            RepositoryModel.SaveSelectedChannelsXML(SSUSetting.SystemManager, selectedChannels);
        }
        #endregion

        #region プライベートメソッド

            /// <summary>
            /// チャンネル選択ビューのフィルタ
            /// </summary>
            /// <param name="filterText">指定文字列によるリストのフィルタ結果を表示する場合に使用する文字列（null/空文字は無視）</param>
            /// <param name="isCheckedOnly">チェック済みのみ表示する際はTrueがセットされる。Falseは無視</param>
            private void FilterChannelView(string filterText, bool isCheckedOnly)
        {
            // Both filters act only on the view repository, leaving the model untouched; the check
            // filter runs first, then the text filter.
            RepositoryView.Filter(isCheckedOnly);
            RepositoryView.Filter(filterText);
        }

        #endregion
    }
}
