using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XAccess;
using MonitoringLibrary.XViews;
using System.Collections.Generic;
using System.Windows.Forms;

namespace MonitoringLibrary.XController
{
    /// <summary>
    /// タイピングメニューやダッシュボードなどの共通クラス
    /// </summary>
    public abstract class MapEditorBaseController
    {
        #region プロパティ

        /// <summary>
        /// メインウィンドウのViewのController
        /// </summary>
        private MainViewController mController;

        /// <summary>
        /// 機器接続状態を格納しているモデルインターフェース
        /// </summary>
        private RepositoryInterface mRepositoryModel;

        /// <summary>
        /// 機器接続状態を格納しているビューインターフェース
        /// </summary>
        private RepositoryInterface mRepositoryView;

        /// <summary>
        /// この画面の機能タイプ
        /// </summary>
        private FunctionalityType mFunctionType;

        /// <summary>
        /// ベースのビュー
        /// </summary>
        private Form mBaseView;

        #endregion

        #region アクセサメソッド

        /// <summary>
        /// ベースのビューのアクセサー
        /// </summary>
        public Form BaseView { get => mBaseView; }

        /// <summary>
        /// 保持している機器接続情報（ビュー）のアクセサ
        /// </summary>
        public RepositoryInterface RepositoryView { get => mRepositoryView; }

        /// <summary>
        /// この画面の機能タイプのアクセサ
        /// </summary>
        public FunctionalityType FunctionType { get => mFunctionType; }

        /// <summary>
        /// Controllerのアクセサ
        /// </summary>
        protected MainViewController Controller { get => mController; }

        #endregion

        #region デリゲート

        /// <summary>
        /// LAN情報更新イベント
        /// </summary>
        public event LanRepositoryUpdatedEventHandler LanRepositoryUpdated;

        /// <summary>
        /// LAN情報更新イベントハンドら
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public delegate void LanRepositoryUpdatedEventHandler(object sender, LanRepositoryUpdatedEventArgs e);

        /// <summary>
        /// 機器情報更新イベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public delegate void RepositoryUpdatedEventHandler(object sender, InterfaceUpdateEventArgs e);

        #endregion

        #region コンストラクタ

        /// <summary>
        /// リソース初期化
        /// </summary>
        /// <param name="controller"></param>
        /// <param name="functionType"></param>
        public MapEditorBaseController(MainViewController controller, FunctionalityType functionType)
        {
            mController = controller;
            // The base view is taken from the main controller, so progress and update callbacks
            // marshal onto the main window's UI thread rather than the editor's own form.
            mBaseView = controller.View;

            mRepositoryModel = controller.Model.RepositoryInterface;
            // The view-side repository is a separate instance that holds only the LAN entries
            // filtered for this screen's function type, so clearing it never touches the model's
            // data.
            mRepositoryView = new RepositoryInterface();

            mFunctionType = functionType;
            // The subscription is made in the constructor and never removed, so the model's
            // LanUpdator keeps this controller alive for as long as the updator itself lives.
            SubscribeEvent();
        }
        #endregion

        #region 抽象メソッド

        /// <summary>
        /// フォーム自身を取得する
        /// </summary>
        /// <returns></returns>
        public abstract IWin32Window GetView();

        /// <summary>
        /// 上下ユーザコントロール更新処理
        /// </summary>
        /// <param name="type">一覧選択UIの種類</param>
        public abstract void UpdateTopBottomUserControl(EInstInterface type);

        /// <summary>
        /// 待機表示
        /// </summary>
        /// <param name="message">ProgressIndicatorで表示するメッセージ</param>
        public abstract void ShowProgressIndicator(string message);

        /// <summary>
        /// 待機表示
        /// </summary>
        public abstract void CloseProgressIndicator();

        /// <summary>
        /// コントロールのEnable制御を行います
        /// </summary>
        /// <param name="isEnabled">Enable状態（true:許可,false:禁止）</param>
        public abstract void UpdateControlEnability(bool isEnabled);

        /// <summary>
        /// 更新ボタンのEnable状況（モニタリング開始許可）を判断する
        /// </summary>
        /// <param name="type">一覧選択UIの種類</param>
        public abstract bool IsUpdateButtonEnabled(EInstInterface type);

        /// <summary>
        /// 画面閉じる処理
        /// 編集中であれば編集破棄確認メッセージを表示する
        /// </summary>
        /// <param name="mode">呼び出し元種別: 1_EditFunction_Startup, 2_EditFunction_Timer, 3_EditFunction_StartButton, 4_EditFunction_Cancel</param>
        public abstract void CloseView(int mode);

        /// <summary>
        /// 画面を非表示にする
        /// </summary>
        public abstract void HideView();

        /// <summary>
        /// 画面を表示する
        /// </summary>
        public abstract void ShowView();

        /// <summary>
        /// 画面をdialogResultを設定する
        /// </summary>
        /// <param name="dr">DialogResult</param>
        public abstract void SetViewDialogResult(DialogResult dr);

        /// <summary>
        /// View初期化済かを判断する
        /// </summary>
        /// <returns>（true:存在、false:未作成）</returns>
        public abstract bool IsViewExsist();

        /// <summary>
        /// ダイアログで開けるUCを取得
        /// </summary>
        /// <returns></returns>
        public abstract UcInterfaceList GetUcInterfaceList();

        /// <summary>
        /// ダイアログで開けるUCを取得
        /// </summary>
        /// <returns></returns>
        public abstract UcLanList GetUcLanList();

        /// <summary>
        /// 初回スキャン判定
        /// </summary>
        /// <returns>初回スキャン済みフラグ（true:初回スキャン済み、false:未）</returns>
        protected abstract bool IsInitialScan();
        #endregion

        #region パブリックメソッド

        /// <summary>
        /// LANスキャンの実施判定を行います
        /// </summary>
        /// <returns>実施可能判定（true:必要、false:不要）</returns>
        public bool IsLanScanNeeded()
        {
            // Despite the name, this returns the subclass's initial-scan flag directly; when the
            // view is absent the subclass reports true.
            return IsInitialScan();
        }

        /// <summary>
        /// LANスキャンの許可判定を行います
        /// </summary>
        /// <returns>true:許可、false:禁止</returns>
        public bool IsLanScanPermitted()
        {
            return true;
        }

        /// <summary>
        /// モニタリングを開始しているかどうかの判定
        /// </summary>
        /// <returns></returns>
        public bool IsMonitorRunning()
        {
            return false;
        }

        /// <summary>
        /// 保持している機器接続情報（ビュー）を更新する
        /// </summary>
        public void UpdateLanRepositoryView()
        {
            // Clear then refill rebuilds the view copy from the model on every update, so entries
            // the model dropped also disappear here.
            mRepositoryView.LanRepository.Clear();
            mRepositoryView.LanRepository.AddRange(mRepositoryModel.FilterLanRepository(mFunctionType));
        }

        /// <summary>
        /// 機器情報更新
        /// </summary>
        public void UpdateLanRoutine()
        {
            mRepositoryModel?.LanUpdator?.UpdateLanRoutine();

            // Only the Logging screen persists checked instruments after a LAN update; other
            // function types leave the saved selection unchanged.
            if(mFunctionType == FunctionalityType.Logging)
            {
                //チェック済みの機器を保存しておく
                mRepositoryModel?.SaveCheckedInstruments();
            }

            // The view list is rebuilt after the model update and any save, so it reflects the
            // state just produced.
            UpdateLanRepositoryView();
        }

        /// <summary>
        /// ポートを追加する（アプリの再起動まで有効）
        /// </summary>
        /// <param name="port">追加するポート</param>
        /// <returns>追加が成功したかどうか（true:成功、false:失敗）</returns>
        public bool AddManualPort(string port)
        {
            // The port is added only to the model; the comment on AddManualPort says it lasts
            // until the application restarts unless the repository save below persists it.
            bool result = mRepositoryModel.AddLanManualPort(port);

            //ポートリストの更新に成功したら、LANの機器情報があるDictionaryを更新して、保存する
            if (result)
            {
                // The save runs only when the add succeeded, so a rejected port leaves the stored
                // repository untouched.
                mRepositoryModel.SaveLanManualInstrumentPortItemRepository();
            }

            return result;
        }

        /// <summary>
        /// 未接続のポート情報を削除する処理
        /// </summary>
        public void ClearAllUnusedManualPort()
        {
            mRepositoryModel.ClearAllUnusedLanManualPort();

            //別途機器情報がないポートが保存されるので、保存処理を入れる
            mRepositoryModel.SaveLanManualInstrumentPortItemRepository();
        }

        #endregion

        #region プライベートメソッド

        /// <summary>
        /// イベント登録
        /// </summary>
        private void SubscribeEvent()
        {
            mRepositoryModel.LanUpdator.LanRepositoryUpdated += LanUpdator_RepositoryUpdated;
        }

        /// <summary>
        /// LAN機器情報更新イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void LanUpdator_RepositoryUpdated(object sender, LanRepositoryUpdatedEventArgs e)
        {
            // The updator raises this event off the UI thread, so the work is marshalled onto the
            // main view; if the controller or view is null the update is silently dropped.
            mController?.View?.Invoke(
                new MethodInvoker(() =>
                {
                    // The repository view is refreshed before listeners are notified, so handlers
                    // of LanRepositoryUpdated see current data.
                    UpdateLanRoutine();     //機器情報更新ルーチン

                    // The shared event args are stamped with this screen's function type before
                    // forwarding, which overwrites any value set by the updator or an earlier
                    // listener.
                    e.FunctionType = mFunctionType;
                    LanRepositoryUpdated?.Invoke(this, e);
                    return;
                })
            );
        }

        #endregion
    }
}
