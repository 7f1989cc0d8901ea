using GENNECTXHelper;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// DataViewerモデルクラス
    /// </summary>
    public class DataViewerModel : IModel
    {
        /// <summary>
        /// チャネルメタデータ（直接呼び出し用(時間圧縮をしない生データ用)）
        /// </summary>
        public List<ChannelMetaData> ChannelMetaDataDirectAllCh { get; set; }

        /// <summary>
        /// チャネル構造
        /// </summary>
        public ChannelStructure ChannelStructure { get; set; }

        /// <summary>
        /// 波形番号
        /// </summary>
        public int WaveNo { get; set; }

        /// <summary>
        /// カーソルモード
        /// </summary>
        public Common.Constant.CursorMode CursorMode { get; set; }

        /// <summary>
        /// カーソルポイント
        /// </summary>
        public long CursorPoint { get; set; }

        /// <summary>
        /// PowerDegreeManager
        /// </summary>
        public PowerDegreeManager PowerDegreeManager { get; set; }

        /// <summary>
        /// コントローラー
        /// </summary>
        private IController mController;

        /// <summary>
        /// 新しいインスタンスを初期化します。
        /// </summary>
        public DataViewerModel()
        {

        }

        /// <summary>
        /// 新しいインスタンスを初期化します。
        /// </summary>
        public DataViewerModel(IController controller)
        {
            this.mController = controller;
        }

        /// <summary>
        /// コントローラー追加
        /// </summary>
        /// <param name="controller"></param>
        public void AddController(IController controller)
        {
            this.mController = controller;
        }
    }
}
