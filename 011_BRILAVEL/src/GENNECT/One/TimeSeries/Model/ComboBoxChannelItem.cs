/*
 * Wraps one channel's MetaInfoObject for a combo box list. Id returns its ChannelID and ToString
 * its ChannelName, and both read the wrapped object at each call, so later changes to that object
 * show through. If the constructor was given null, either member throws.
 */
using static BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta.WaveObject.ChannelDataObject.ChannelObject;
using MetaInfoObject = BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// ComboBoxChannelクラス
    /// </summary>
    public class ComboBoxChannelItem
    {
        private MetaInfoObject metaInfo;

        /// <summary>
        /// チャネルID
        /// </summary>
        public string Id => this.metaInfo.ChannelID;

        /// <summary>
        /// ComboBoxChannelクラスの新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="metaInfo"></param>
        public ComboBoxChannelItem(MetaInfoObject metaInfo)
        {
            this.metaInfo = metaInfo;
        }

        /// <summary>
        /// オーバーライド
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return this.metaInfo.ChannelName;
        }
    }
}
