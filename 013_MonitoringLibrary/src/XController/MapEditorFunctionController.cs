/*
 * Binds the shared map editor controller to a concrete MapEditorFunctionFrm. Each abstract view
 * operation of the base class is passed on to that form, and most of them do nothing or return a
 * default when the form reference is null. The public flags are plain state that other code sets
 * and reads: this class only resets them in the constructor and clears IsEdited after a save.
 * SaveMapEditorSetting pushes the main model's LAN repository to the RT main controller, writes
 * the map setting as an array of communication IDs, and then saves the settings and channels, in
 * that order.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XViews;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace MonitoringLibrary.XController
{
    /// <summary>
    /// マップエディタ、遠隔操作、ファイル自動変換の共通制御クラス
    /// </summary>
    public class MapEditorFunctionController : MapEditorBaseController
    {
        #region フィールド

        /// <summary>
        /// マップエディタフォーム
        /// </summary>
        private MapEditorFunctionFrm mView;

        /// <summary>
        /// 編集権を持っているかどうかのフラグ
        /// </summary>
        private bool mIsEdited;

        /// <summary>
        /// 機器設定編集画面の結果
        /// </summary>
        private DialogResult mResult;

        /// <summary>
        /// 機器情報を置き換えたかどうかのフラグ
        /// </summary>
        private bool mIsReplace;

        /// <summary>
        /// チャンネルリストに対する変更があったか
        /// </summary>
        private bool mIsChSelectionChanged;

        #endregion

        #region プロパティ

        /// <summary>
        /// The setter is private and the constructor writes the backing field directly, so the form
        /// stays the one passed in at construction.
        /// </summary>
        public MapEditorFunctionFrm View { get => mView; private set => mView = value; }

        /// <summary>
        /// 機器設定編集画面の編集権を持っているかのフラグのアクセサ
        /// </summary>
        public bool IsEdited { get => mIsEdited; set => mIsEdited = value; }

        /// <summary>
        /// 機器設定編集画面の結果アクセサ
        /// </summary>
        public DialogResult DlgResult { get => mResult; set => mResult = value; }

        /// <summary>
        /// 機器情報を置き換えたかどうかのフラグのアクセサ
        /// </summary>
        public bool IsReplace { get => mIsReplace; set => mIsReplace = value; }

        /// <summary>
        /// チャンネルリストに対する変更があったか
        /// </summary>
        public bool IsChSelectionChanged { get => mIsChSelectionChanged; set => mIsChSelectionChanged = value; }

        #endregion

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="controller"></param>
        /// <param name="functionType"></param>
        /// <param name="view"></param>
        public MapEditorFunctionController(MainViewController controller, FunctionalityType functionType, MapEditorFunctionFrm view)
            : base(controller, functionType)
        {
            //formを持ってくる
            mView = view;

            // All three flags start false; SaveMapEditorSetting is the only place in this class
            // that resets IsEdited afterwards.
            mIsEdited = false;

            mIsReplace = false;

            mIsChSelectionChanged = false;

        }

        /// <summary>
        /// フォーム自身を取得する
        /// </summary>
        /// <returns></returns>
        public override IWin32Window GetView()
        {
            if (this == null)
            {
                return null;
            }

            // The form itself implements IWin32Window, so it is returned as is; this is null if
            // the constructor received null.
            return View;
        }

        /// <summary>
        /// 上下ユーザコントロール更新処理
        /// </summary>
        /// <param name="type">一覧選択UIの種類</param>
        public override void UpdateTopBottomUserControl(EInstInterface type)
        {
            // This method, UpdateControlEnability, IsUpdateButtonEnabled and SetViewDialogResult
            // use mView without a null check, so they need the form to be set.
            mView.SwitchVisiblePanel(type);
        }

        /// <summary>
        /// 待機表示
        /// </summary>
        /// <param name="message">ProgressIndicatorで表示するメッセージ</param>
        public override void ShowProgressIndicator(string message)
        {
            // With no form, the null-conditional call drops the request silently.
            mView?.ShowProgressIndicator(message);
        }

        /// <summary>
        /// 待機表示
        /// </summary>
        public override void CloseProgressIndicator()
        {
            mView?.CloseProgressIndicator();
        }

        /// <summary>
        /// コントロールのEnable制御を行います
        /// </summary>
        /// <param name="isEnabled">Enable状態（true:許可,false:禁止）</param>
        public override void UpdateControlEnability(bool isEnabled)
        {
            mView.UpdateControlEnability(isEnabled);
        }

        /// <summary>
        /// 更新ボタンのEnable状況（モニタリング開始許可）を判断する
        /// </summary>
        /// <param name="type">一覧選択UIの種類</param>
        public override bool IsUpdateButtonEnabled(EInstInterface type)
        {
            return mView.IsUpdateButtonEnabled(type);
        }

        /// <summary>
        /// 画面閉じる処理
        /// 編集中であれば編集破棄確認メッセージを表示する
        /// </summary>
        /// <param name="mode">呼び出し元種別: 1_EditFunction_Startup, 2_EditFunction_Timer, 3_EditFunction_StartButton, 4_EditFunction_Cancel</param>
        public override void CloseView(int mode)
        {
            if(mView == null)
            {
                return;
            }

            // ClosingMode (caller codes 1 to 4 from the doc) is set before Close, so the value is
            // already on the form when its closing events run.
            mView.ClosingMode = mode;
            mView.Close();
        }

        /// <summary>
        /// 画面を非表示にする
        /// </summary>
        public override void HideView()
        {
            if(mView == null)
            {
                return;
            }

            mView.Hide();
        }

        /// <summary>
        /// 画面を表示する
        /// </summary>
        public override void ShowView()
        {
            if(mView == null)
            {
                return;
            }

            mView.Show();
        }

        /// <summary>
        /// View初期化済かを判断する
        /// </summary>
        /// <returns></returns>
        public override bool IsViewExsist()
        {
            // A form that exists but is hidden, for example after HideView, also reports false, so
            // the result follows visibility and not only construction.
            if (mView == null || !mView.Visible)
            {
                return false;
            }
            return true;
        }

        public override void SetViewDialogResult(DialogResult dr)
        {
            mView.DialogResult = dr;
        }

        /// <summary>
        /// ダイアログで開けるUCを取得
        /// </summary>
        /// <returns></returns>
        public override UcInterfaceList GetUcInterfaceList()
        {
            // Returns null when no form is attached, so callers must handle a missing list
            // control; GetUcLanList below does the same.
            UcInterfaceList ret = null;

            if(View == null)
            {
                return ret;
            }

            ret = View.GetUcInterfaceList();

            return ret;
        }

        /// <summary>
        /// ダイアログで開けるUCを取得
        /// </summary>
        /// <returns></returns>
        public override UcLanList GetUcLanList()
        {
            UcLanList ret = null;

            if(View == null)
            {
                return ret;
            }

            ret = View.GetUcLanList();

            return ret;
        }

        /// <summary>
        /// 初回スキャン判定
        /// </summary>
        /// <returns>初回スキャン済みフラグ（true:初回スキャン済み、false:未）</returns>
        protected override bool IsInitialScan()
        {
            // With no form this defaults to true, so the base class's IsLanScanNeeded reports a
            // scan as needed; otherwise the form's IsInitialScan flag decides.
            bool ret = true;

            if (View == null) { return ret; }

            ret = View.IsInitialScan;

            return ret;
        }

        /// <summary>
        /// マップエディタ画面の下部ペインの編集した機器接続情報を保存する
        /// </summary>
        /// <returns>保存成功判定（true：成功、false：失敗）</returns>
        public bool SaveMapEditorSetting()
        {
            // The order is fixed. Product info from the LAN repository, via
            // GetLanProductInfo(false), goes first, then the instrument channels are updated, then
            // Instruments is replaced by the LAN entries that have both an instrument name and a
            // serial, sorted by communication ID.
            Controller.RTMainController.UpdateProduct(Controller.Model.RepositoryInterface.GetLanProductInfo(false));
            Controller.RTMainController.UpdateInstrumentsChannels();
            Controller.RTMainController.Instruments = Controller.Model.RepositoryInterface.LanRepository.Where(lan => !string.IsNullOrWhiteSpace(lan.Instrument) && !string.IsNullOrWhiteSpace(lan.Serial)).OrderBy(lan => Controller.RTMainController.GENNECTXSSU_Combine.GetComIDfromModelSerial(lan.Instrument, lan.Serial)).ToList();

            // This uses the same filter as above but keeps repository order, and comIDs[i] holds
            // the ID for lan_Instruments[i]. Example: three LAN entries where the second has a
            // blank serial give a two-element array with the IDs of the first and third entries,
            // in that order.
            List<LanInterface> lan_Instruments = Controller.Model.RepositoryInterface.LanRepository.Where(lan => !string.IsNullOrWhiteSpace(lan.Instrument) && !string.IsNullOrWhiteSpace(lan.Serial)).ToList();
            int[] comIDs = new int[lan_Instruments.Count];
            
            for(int i = 0; i < lan_Instruments.Count; i++)
            {
                comIDs[i] = Controller.RTMainController.GENNECTXSSU_Combine.GetComIDfromModelSerial(lan_Instruments[i].Instrument, lan_Instruments[i].Serial);
            }

            // The map setting, the system setting and the channels are saved in this order; the
            // method has no path that returns false.
            SSUSetting.SystemManager.GetModuleManager.SaveMapSetting(comIDs);
            SSUSetting.SystemManager.SaveSetting();
            Controller.RTMainController.SaveInstrumentsChannels(SSUSetting.SystemManager);

            // After the save, the editor no longer counts as holding edits.
            IsEdited = false;

            return true;
        }

    }
}
