/*
 * Turns the channels of a wave layout into grouped Y-axis records and matching OxyPlot linear axes
 * on a plot model. Init is the entry point. It rebuilds the AxisDataY list from the selected
 * channels, with one axis per matching group in normal mode and a single shared axis otherwise. It
 * then seeds the per-channel display ranges kept in the layout's DisplayArea.AxisY dictionary and
 * replaces every vertical axis in the plot with newly built ones tagged with their AxisDataY.
 * Focus, Reset, the range accessors and the visibility updates all work on that list and those
 * axes, so Init must run first; the visibility updates end by calling Init again. Records and plot
 * axes are linked only by a key string, which is a fresh GUID on every rebuild.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using OxyPlot;
using OxyPlot.Axes;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Y軸データ管理
    /// </summary>
    public class AxisDataManagerY
    {
        /// <summary>
        /// WaveObject
        /// </summary>
        public LayoutMeta.WaveObject WaveObject { get; set; }

        /// <summary>
        /// AxisDataYリスト
        /// </summary>
        public List<AxisDataY> AxisDataList { get; set; }

        /// <summary>
        /// プロットモデルオブジェクト
        /// </summary>
        public PlotModel PlotModel { get; set; }

        /// <summary> モード </summary>
        /// <value>0-Normal , 1-FFT , 2-History</value>
        public int AxisMode { get; set; }

        /// <summary>
        /// (Y軸用)軸ラベルのフォント名
        /// </summary>
        private string axisDefaultFontY = "Segoe UI";

        /// <summary>
        /// Contractor
        /// </summary>
        /// <param name="plotModel">プロットモデルオブジェクト</param>
        public AxisDataManagerY(PlotModel plotModel)
        {
            // The plot model is kept for the manager's lifetime; Init removes and adds its
            // vertical axes, and lookups such as GetAxisByAxisKey search its Axes collection.
            PlotModel = plotModel;
            // Replaces the field's fixed font name with the one PlotUtility derives from this plot
            // model; the value is used only as the title font of each new Y axis.
            axisDefaultFontY = PlotUtility.GetDefaultFont(plotModel); 
        }

        /// <summary>
        /// 初期化
        /// </summary>
        /// <param name="waveObject">LayoutMeta.WaveObjectオブジェクト</param>
        /// <param name="isUpdateRange">表示領域の更新可否</param>
        public void Init(LayoutMeta.WaveObject waveObject, bool isUpdateRange = false)
        {
            // Keeps the layout because SetDisplayArea, GetDisplayArea and InitDisplayArea read its
            // DisplayArea and ChannelData directly after Init returns.
            WaveObject = waveObject;
            // Every Init starts from an empty list, so records and their GUID keys from a previous
            // call are dropped; a caller holding an old key will no longer find its axis.
            AxisDataList = new List<AxisDataY>();

            var vm = WaveViewerModel.GetInstance();
            // The layout's display format chooses the grouping path below and is stored in
            // AxisMode; any value other than the normal wave mode takes the shared-axis branch.
            AxisMode = waveObject.DisplaySet.ValueAxis.DisplayFormat;
            // The focused channel id is passed to every new record and to AddOrUpdate; in normal
            // mode the focused channel's new axis is placed at the default tier and made visible.
            var focusedId = waveObject.ChannelData.FocusChannel;

            if (AxisMode == Constants.WAVE_VIEW_MODE_NORMAL) // WAVEモード
            {
                // Iterates a copy of the keys; entries that are null or lack MetaInfo are skipped,
                // and unselected channels never get an axis.
                foreach (var id in waveObject.ChannelData.ChannelDictionary.Keys.ToList())
                {
                    if (waveObject.ChannelData.ChannelDictionary.ContainsKey(id) && waveObject.ChannelData.ChannelDictionary[id] != null && waveObject.ChannelData.ChannelDictionary[id].MetaInfo != null)
                    {
                        var chInfo = waveObject.ChannelData.ChannelDictionary[id];
                        var meta = chInfo.MetaInfo;

                        if (chInfo.Selected) // 選択されているチャネルのみ
                        {
                            // A channel whose metadata an existing record accepts through IsMatch
                            // joins that axis; otherwise it starts a new axis at the next free
                            // tier. Example: three selected channels where only the second matches
                            // the first give two records.
                            if (!TryGetAxisData(meta, out AxisDataY axisDataY))
                            {
                                CreateAddAxisData(meta, focusedId);
                            }
                            else
                            {
                                axisDataY.AddOrUpdate(meta, focusedId);
                            }
                        }
                    }
                }
            }
            else // FFTモード
            {
                foreach (var id in waveObject.ChannelData.ChannelDictionary.Keys.ToList())
                {
                    if (waveObject.ChannelData.ChannelDictionary.ContainsKey(id) && waveObject.ChannelData.ChannelDictionary[id] != null && waveObject.ChannelData.ChannelDictionary[id].MetaInfo != null)
                    {
                        var chInfo = waveObject.ChannelData.ChannelDictionary[id];
                        var meta = chInfo.MetaInfo;

                        if (chInfo.Selected) // 選択されているチャネルのみ
                        {
                            // With a non-normal mode TryGetAxisData returns the first record
                            // whenever the list is non-empty, so the first selected channel
                            // creates the shared axis and every later one is added to it.
                            if (!TryGetAxisData(meta, out AxisDataY axisDataY, AxisMode))
                            {
                                CreateAddCommonAxisData(meta, focusedId);
                            }
                            else
                            {
                                axisDataY.AddOrUpdate(meta, focusedId);
                            }
                        }
                    }
                }
            }

            // Must run after the list is filled and before the axes are built, because the range
            // lookup below reads the per-channel entries it writes into DisplayArea.AxisY.
            InitDisplayArea(isUpdateRange);

            #region 既存Y軸クリア

            // Removal works on an array copy so the Axes collection is not changed while it is
            // being enumerated; horizontal axes stay untouched.
            foreach (var axis in PlotModel.Axes.ToArray())
            {
                if (axis.IsVertical()) // Y軸
                {
                    PlotModel.Axes.Remove(axis);
                }
            }

            #endregion 既存Y軸クリア

            #region 新規Y軸登録

            foreach (var axisDataY in AxisDataList)
            {
                // Without isUpdateRange an axis starts at its record's overall range; with it, the
                // range stored for the axis's channels is used instead, so a rebuild keeps the
                // previously stored view.
                double min = axisDataY.LowerAll;
                double max = axisDataY.UpperAll;
                if (isUpdateRange)
                {
                    var dArray = GetDisplayArea(axisDataY.Key, "");
                    min = dArray[0];
                    max = dArray[1];
                }
                // Major and minor gridlines are drawn only by the axis at the default tier, and
                // every other tier gets LineStyle.None. Ticks have length 5 when scale lines are
                // shown, and minor ticks also need the auxiliary scale line option. Tag holds the
                // AxisDataY so the plot axis can be traced back to its record.
                var axis = new LinearAxis
                {
                    Key = axisDataY.Key,
                    Title = $"{axisDataY.Name} [{axisDataY.UnitPrefix}{axisDataY.Unit}]",
                    IsAxisVisible = axisDataY.IsVisible,
                    TickStyle = GetTickStyle(waveObject.DisplaySet.ValueAxis.ScaleLine.Position),
                    TicklineColor = PlotConverts.GetColor(waveObject.DisplaySet.ValueAxis.ScaleLine.Color),
                    AxisTitleDistance = waveObject.DisplaySet.ValueAxis.Margin.AxisLabel,
                    AxisDistance = waveObject.DisplaySet.ValueAxis.Margin.ScaleLabel,
                    Angle = PlotConverts.GetScaleAngle(waveObject.DisplaySet.ValueAxis.ScaleLabel.Angle),
                    FontSize = GetFontSize(waveObject.DisplaySet.ValueAxis.ScaleLabel.FontSize),
                    FontWeight = PlotConverts.GetFontWeight(waveObject.DisplaySet.ValueAxis.ScaleLabel.FontStyle),
                    MajorTickSize = waveObject.DisplaySet.ValueAxis.ScaleLine.Display ? 5 : 0,
                    MajorGridlineColor = PlotConverts.GetColor(waveObject.DisplaySet.ValueAxis.GridLine.LineColor),
                    MajorGridlineThickness = waveObject.DisplaySet.ValueAxis.GridLine.LineWidth,
                    MajorGridlineStyle = (LineStyle)(axisDataY.PositionTier == Constants.AXIS_POSITION_TIER_DEFAULT ? (waveObject.DisplaySet.ValueAxis.GridLine.Display ? waveObject.DisplaySet.ValueAxis.GridLine.LineStyle : (int)LineStyle.None) : (int)LineStyle.None),
                    MinorTickSize = waveObject.DisplaySet.ValueAxis.ScaleLine.Display && waveObject.DisplaySet.ValueAxis.ScaleLine.AuxiliaryScaleLine ? 5 : 0,
                    MinorGridlineColor = PlotConverts.GetColor(waveObject.DisplaySet.ValueAxis.AuxiliaryGridLine.LineColor),
                    MinorGridlineThickness = waveObject.DisplaySet.ValueAxis.AuxiliaryGridLine.LineWidth,
                    MinorGridlineStyle = (LineStyle)(axisDataY.PositionTier == Constants.AXIS_POSITION_TIER_DEFAULT ? (waveObject.DisplaySet.ValueAxis.AuxiliaryGridLine.Display ? waveObject.DisplaySet.ValueAxis.AuxiliaryGridLine.LineStyle : (int)LineStyle.None) : (int)LineStyle.None),
                    Position = AxisPosition.Left,
                    PositionTier = axisDataY.PositionTier,
                    Minimum = min,
                    Maximum = max,
                    TitleFont = axisDefaultFontY,
                    TitleFontSize = GetFontSize(waveObject.DisplaySet.ValueAxis.Title.FontObject.FontSize),
                    TitleFontWeight = PlotConverts.GetFontWeight(waveObject.DisplaySet.ValueAxis.Title.FontObject.FontStyle),
                    TitleColor = PlotConverts.GetColor(waveObject.DisplaySet.ValueAxis.Title.FontObject.FontColor),
                    Tag = axisDataY
                };

                // Axes are added in list order, all on the left side and separated only by their
                // PositionTier.
                PlotModel.Axes.Add(axis);
            }

            #endregion 新規Y軸登録
        }

        /// <summary>
        /// 初期立へ戻す
        /// </summary>
        /// <param name="isLoggingMode">ロギングモードか</param>
        public void Reset(bool isLoggingMode = false)
        {
            // For each record with a matching vertical axis in the plot, the axis limits are set
            // back to the record's overall range; records without a plot axis are skipped.
            foreach (var axisDataY in AxisDataList)
            {
                var axis = GetAxisByAxisKey(axisDataY.Key);
                if (axis != null)
                {
                    if (isLoggingMode)
                    {
                        // Logging mode first recomputes the overall range from the channels,
                        // taking the highest Upper and the lowest Lower. Example: channel ranges
                        // [0, 10] and [-5, 3] give -5..10. A record with no channels keeps both
                        // sentinels and ends at -1..1.
                        double upper = double.MinValue; // ロギング用
                        double lower = double.MaxValue;
                        for (int i = 0; i < axisDataY.Channels.Count; i++) // 全対象データのMaxとMinを取得
                        {
                            var chMeta = axisDataY.Channels[i];
                            if (chMeta.Upper > upper)
                            {
                                upper = chMeta.Upper;
                            }

                            if (chMeta.Lower < lower)
                            {
                                lower = chMeta.Lower;
                            }
                        }

                        if (upper == double.MinValue)
                        {
                            upper = 1;
                        }

                        if (lower == double.MaxValue)
                        {
                            lower = -1;
                        }

                        axisDataY.LowerAll = lower;
                        axisDataY.UpperAll = upper;
                    }
                    axis.Minimum = axisDataY.LowerAll;
                    axis.Maximum = axisDataY.UpperAll;
                    if (isLoggingMode)
                    {
                        // In logging mode the recomputed range is also written back through
                        // SetDisplayArea for those of the axis's channels that already have an
                        // entry, so GetDisplayArea and a later Init with isUpdateRange return it.
                        // Otherwise Axis.Reset drops zoom and pan back to Minimum and Maximum.
                        axis.ResetWithoutNotification(); // ロギングモードの場合は表示領域を保つ
                        SetDisplayArea(axisDataY.Key, axisDataY.LowerAll, axisDataY.UpperAll);
                    }
                    else
                    {
                        axis.Reset();
                    }
                }
            }
        }

        /// <summary>
        /// フォーカスの変更
        /// </summary>
        /// <param name="channelId">フォーカス対象チャネルId</param>
        /// <returns>フォーカスを持つ軸</returns>
        public OxyPlot.Axes.Axis Focus(string channelId, LayoutMeta.WaveObject waveObject)
        {
            // フォーカスが外れる軸
            for (int aIndex = 0; aIndex < AxisDataList.Count; aIndex++)
            {
                // Each record is told about the new focus through UpdateByFocus before the loop
                // below copies its IsVisible and PositionTier onto the plot axes, so this order
                // must be kept.
                AxisDataList[aIndex].UpdateByFocus(channelId, waveObject.DisplaySet.ValueAxis.DisplayFormat);
            }

            for (var i = 0; i < PlotModel.Axes.Count; i++)
            {
                var axis = PlotModel.Axes[i];
                // Any axis that is not horizontal is treated as a Y axis; axes whose key has no
                // record in the current list are left unchanged.
                if (!axis.IsHorizontal()) // Y軸
                {
                    var axisY = GetAxisDataByAxisKey(axis.Key);
                    if (axisY != null)
                    {
                        axis.IsAxisVisible = axisY.IsVisible;
                        // A hidden axis is also made unselectable, so it cannot be picked while it
                        // is invisible.
                        axis.Selectable = axisY.IsVisible;
                        axis.PositionTier = axisY.PositionTier;
                        // Gridline styles are refreshed only in normal mode; only the axis holding
                        // the default tier after the focus change keeps the configured styles, so
                        // the grid follows that axis.
                        if (waveObject.DisplaySet.ValueAxis.DisplayFormat == Constants.WAVE_VIEW_MODE_NORMAL)
                        {
                            if (axisY.PositionTier == Constants.AXIS_POSITION_TIER_DEFAULT)
                            {
                                axis.MajorGridlineStyle = (LineStyle)(waveObject.DisplaySet.ValueAxis.GridLine.Display ? waveObject.DisplaySet.ValueAxis.GridLine.LineStyle : (int)LineStyle.None);
                                axis.MinorGridlineStyle = (LineStyle)(waveObject.DisplaySet.ValueAxis.AuxiliaryGridLine.Display ? waveObject.DisplaySet.ValueAxis.AuxiliaryGridLine.LineStyle : (int)LineStyle.None);
                            }
                            else
                            {
                                axis.MajorGridlineStyle = LineStyle.None;
                                axis.MinorGridlineStyle = LineStyle.None;
                            }
                        }
                    }
                }
            }
            // Returns the plot axis of the record holding the focused channel, or null when that
            // channel is on no axis.
            return GetAxisByChannelId(channelId);
        }

        /// <summary>
        /// 指定したチャネルIDの所属するチャネルの表示状態を更新する
        /// </summary>
        /// <param name="channelId">チャネルID</param>
        /// <param name="isAxisDefaultVisible">表示状態</param>
        /// <param name="waveObject">WaveObject</param>
        public void UpdateAxisDefaultVisibility(string channelId, bool isAxisDefaultVisible, LayoutMeta.WaveObject waveObject)
        {
            // A null layout, channel data or dictionary makes the call a no-op and leaves the axes
            // as they are.
            if ((waveObject == null) || (waveObject.ChannelData == null) || (waveObject.ChannelData.ChannelDictionary == null))
            {
                return;
            }

            // The group is read from the current records before Init rebuilds them, so every
            // channel sharing the given channel's axis receives the flag; an unknown channel gives
            // an empty list, and then only the rebuild happens.
            var cIdList = GetChannelIdsByChannelId(channelId);
            foreach (var chId in cIdList)
            {
                if (waveObject.ChannelData.ChannelDictionary.ContainsKey(chId) && waveObject.ChannelData.ChannelDictionary[chId].MetaInfo != null)
                {
                    waveObject.ChannelData.ChannelDictionary[chId].MetaInfo.IsAxisDefaultVisible = isAxisDefaultVisible;
                }
            }
            // Rebuilds with isUpdateRange true; CreateAddAxisData reads the new flag for
            // non-focused channels, while the stored display ranges are restored rather than
            // reset.
            Init(waveObject, true);
        }

        /// <summary>
        /// フォーカスの更新されているリストからWaveObjectの表示状態を更新
        /// </summary>
        /// <param name="waveObject">WaveObject</param>
        public void UpdateAxisDefaultVisibility(LayoutMeta.WaveObject waveObject)
        {
            if ((waveObject == null) || (waveObject.ChannelData == null) || (waveObject.ChannelData.ChannelDictionary == null))
            {
                return;
            }

            List<string> idList = GetChannelIdsByChannelId(waveObject.ChannelData.FocusChannel);
            foreach (AxisDataY aY in AxisDataList)
            {
                // Each channel meta still present in the dictionary receives its record's current
                // IsVisible as its default visibility, so the rebuild at the end reproduces that
                // state.
                bool isVal = aY.IsVisible;
                foreach (var ch in aY.Channels)
                {
                    if (waveObject.ChannelData.ChannelDictionary.ContainsKey(ch.ChannelID))
                    {
                        if (idList.Contains(ch.ChannelID))
                        {
                            waveObject.ChannelData.ChannelDictionary[ch.ChannelID].MetaInfo.IsAxisDefaultVisible = isVal;
                        }
                        else
                        {
                            waveObject.ChannelData.ChannelDictionary[ch.ChannelID].MetaInfo.IsAxisDefaultVisible = isVal;
                        }
                    }
                }
            }

            // The rebuild reads the flags just written and keeps the stored display ranges.
            Init(waveObject, true);
        }

        /// <summary>
        /// 表示領域を記憶
        /// </summary>
        /// <param name="axisKey">軸キー</param>
        /// <param name="lower">Y軸下限値</param>
        /// <param name="upper">Y軸上限値</param>
        public void SetDisplayArea(string axisKey, double lower, double upper)
        {
            // Requires a prior Init: WaveObject and the dictionary that InitDisplayArea ensures
            // exists are read without null checks.
            var axisDataDict = WaveObject.DisplayArea.AxisY;

            // An axis key with no record stores nothing.
            var axisY = AxisDataList.FirstOrDefault(axd => axd.Key == axisKey);
            if (axisY == null)
            {
                return;
            }

            var axisDataChannels = axisY.Channels.Select(c => c.ChannelID).ToList();
            foreach (var chId in axisDataChannels)
            {
                // Only channels that already hold an entry are updated, and each gets its own
                // two-element array. Example: an axis with stored channels A and B and a call with
                // -2 and 5 leaves both entries at [-2, 5].
                if (WaveObject.DisplayArea.AxisY.ContainsKey(chId))
                {
                    axisDataDict[chId] = new double[] { lower, upper };
                }
            }
        }

        /// <summary>
        /// Y軸の表示領域の取得
        /// </summary>
        /// <param name="axisKey">Y軸のkey</param>
        /// <param name="excludeId">除外するチャンネルのId(出力モード時の演算Chのy座標をもとに戻すときに除外する)</param>
        /// <remarks>
        /// axisKeyを持つ軸のプロパティを取得する場合、演算チャンネルはプロパティに設定しない。
        /// また、ジャグリングされたチャンネルの内、演算Chを含む場合入力チャンネルのプロパティを使用する。
        /// </remarks>
        /// <returns>表示領域</returns>
        public double[] GetDisplayArea(string axisKey, string excludeId = "")
        {
            // [-1, 1] is what is returned when the key matches no record at all.
            var ret = new double[] { -1, 1 };
            var retKey = string.Empty;

            var axisDataDict = WaveObject.DisplayArea.AxisY;

            var ids = GetChannelIdsByAxisKey(axisKey);

            // 引数チェック
            if ((axisDataDict == null) || (axisDataDict.Count == 0) || (ids == null) || (ids.Count == 0))
            {
                var axisY = AxisDataList.FirstOrDefault(axd => axd.Key == axisKey);
                if (axisY == null)
                {
                    return ret;
                }

                ret[0] = axisY.LowerAll;
                ret[1] = axisY.UpperAll;
                return ret;
            }

            // キーを特定
            if (ids.Count == 1)
            {
                retKey = ids[0];
            }
            else
            {
                retKey = ids[0];
                var chDic = WaveObject.ChannelData.ChannelDictionary;
                for (int i = 0; i < ids.Count; i++)
                {
                    if (chDic.ContainsKey(ids[i]) && chDic[ids[i]].Selected) // 選択されていて
                    {
                        // An empty excludeId disables the exclusion, so the first selected channel
                        // is taken.
                        if ((excludeId != string.Empty) && (ids[i] == excludeId)) // 処理未指定時は除外しない
                        {
                            continue;
                        }

                        retKey = ids[i];
                        break;
                    }
                }
            }

            // 指定したIDの表示領域が所属する軸のlower , upperでない場合は
            // APからのテキストファイル出力処理などでこのエラーが起きるため軸全体の値を設定する
            if (!axisDataDict.ContainsKey(retKey) || axisDataDict[retKey].Length < 2 || axisDataDict[retKey][0] > axisDataDict[retKey][1])
            {
                var axisY = AxisDataList.FirstOrDefault(axd => axd.Key == axisKey);
                if (axisY == null)
                {
                    return ret;
                }

                ret[0] = axisY.LowerAll;
                ret[1] = axisY.UpperAll;
                return ret;
            }

            // Values are copied into a new array, so callers can change the result without
            // altering the stored entry.
            ret[0] = axisDataDict[retKey][0];
            ret[1] = axisDataDict[retKey][1];

            return ret;
        }

        /// <summary>
        /// 指定したAxisKeyの存在確認
        /// </summary>
        /// <param name="axisKey">AxisKey</param>
        /// <returns>true:存在する , false:存在しない</returns>
        public bool ContainsKey(string axisKey)
        {
            // Linear scan over the records that stops at the first key match.
            var ret = false;
            foreach (var axisDataY in AxisDataList)
            {
                if (axisDataY.Key == axisKey)
                {
                    ret = true;
                    break;
                }
            }
            return ret;
        }

        /// <summary>
        /// AxisYを取得
        /// </summary>
        /// <param name="axisKey">axisKey</param>
        /// <returns>AxisData</returns>
        public AxisDataY GetAxisDataByAxisKey(string axisKey)
        {
            // Null when no record has the key; because keys are fresh GUIDs per Init, keys from
            // before the last Init are not found.
            return AxisDataList.FirstOrDefault(axd => axd.Key == axisKey);
        }

        /// <summary>
        /// 軸を取得
        /// </summary>
        /// <param name="axisKey">AxisKey</param>
        /// <returns>Axis</returns>
        public OxyPlot.Axes.Axis GetAxisByAxisKey(string axisKey)
        {
            // Null when there is no plot model; only non-horizontal axes are matched, so a
            // horizontal axis with the same key is ignored.
            var axisList = PlotModel?.Axes;
            if (axisList == null)
            {
                return null;
            }

            return axisList.FirstOrDefault(ax => !ax.IsHorizontal() && ax.Key == axisKey);
        }

        /// <summary>
        /// AxisKeyより ChannelId一覧を取得
        /// </summary>
        /// <param name="axisKey">AxisKey</param>
        /// <returns>ChannelId一覧</returns>
        public List<string> GetChannelIdsByAxisKey(string axisKey)
        {
            // An unknown key gives an empty list rather than null, which lets GetDisplayArea fall
            // back to its default range.
            var axisDataY = GetAxisDataByAxisKey(axisKey);

            if (axisDataY == null)
            {
                return new List<string>();
            }

            return axisDataY.Channels.Select(c => c.ChannelID).ToList();
        }

        /// <summary>
        /// ChannelIdより ChannelId一覧を取得することで、DataSetを跨いだリンクしているAxisを取得する
        /// </summary>
        /// <param name="channelId">ChannelId</param>
        /// <returns>ChannelId一覧</returns>
        public List<string> GetChannelIdsByChannelId(string channelId)
        {
            // The result contains channelId itself and every other channel on the same axis; an id
            // found in no record gives an empty list.
            var axisDataY = GetAxisDataByChannelId(channelId);

            if (axisDataY == null)
            {
                return new List<string>();
            }
            return axisDataY.Channels.Select(c => c.ChannelID).ToList();
        }

        /// <summary>
        /// ChannelIDに定義されているAxisYを取得
        /// </summary>
        /// <param name="channelId">ChannelId</param>
        /// <returns>AxisData</returns>
        public AxisDataY GetAxisDataByChannelId(string channelId)
        {
            // Returns the first record whose channel list contains the id, or null; if a channel
            // were in several records, only the first would be seen.
            return AxisDataList.FirstOrDefault(axd => axd.Channels.Where(c => c.ChannelID == channelId).Count() > 0);
        }

        /// <summary>
        /// チャネルIDに紐づくY軸を取得
        /// </summary>
        /// <param name="channelId">チャネルID</param>
        /// <returns>Y軸</returns>
        public OxyPlot.Axes.Axis GetAxisByChannelId(string channelId)
        {
            // Null when the channel has no record or the plot has no axes; otherwise it returns
            // the vertical axis carrying that record's key.
            var axisData = GetAxisDataByChannelId(channelId);

            if ((axisData == null) || (PlotModel == null) || (PlotModel.Axes == null))
            {
                return null;
            }

            return PlotModel.Axes.FirstOrDefault(ax => !ax.IsHorizontal() && ax.Key == axisData.Key);
        }

        /// <summary>
        /// チャネルIDに紐づくaxisKeyを取得
        /// </summary>
        /// <param name="channelId">チャネルID</param>
        /// <returns>axisKey</returns>
        public string GetAxisKeyByChannelId(string channelId)
        {
            var axisData = GetAxisDataByChannelId(channelId);

            // Also returns null when the plot model or its axes are missing, even though the key
            // itself comes only from the record.
            if ((axisData == null) || (PlotModel == null) || (PlotModel.Axes == null))
            {
                return null;
            }

            return axisData.Key;
        }

        #region private method

        /// <summary>
        /// 表示領域の初期化
        /// </summary>
        /// <param name="isUpdateRange">表示領域の更新可否</param>
        private void InitDisplayArea(bool isUpdateRange)
        {
            // Writes an entry for every channel of every record; entries of channels no longer on
            // any axis stay in the dictionary.
            var axisDataDict = WaveObject.DisplayArea.AxisY;
            // When the stored dictionary is null, a new one is built and stored, so ranges written
            // below are kept.
            if (axisDataDict == null)
            {
                axisDataDict = new Dictionary<string, double[]>();
                WaveObject.DisplayArea.AxisY = axisDataDict;
            }
            // Shallow copy of the entries as they were before this pass; kept values are read from
            // it while the live dictionary is being overwritten.
            var oldaxisDataDict = new Dictionary<string, double[]>(axisDataDict);

            foreach (var axisY in AxisDataList)
            {
                // Only axes with two or more channels and auto scale on get their overall range
                // recomputed here; single-channel axes keep their existing LowerAll and UpperAll.
                if ((axisY.Channels.Count > 1) && axisY.IsAutoScale) // ジャグリング && AutoScale時
                {
                    // big collects the smallest Lower and small the largest Upper of the channels,
                    // each starting from the opposite sentinel.
                    var big = double.MaxValue;
                    var small = double.MinValue;
                    foreach (var chMeta in axisY.Channels)
                    {
                        if (chMeta.Lower < big)
                        {
                            big = chMeta.Lower;
                        }

                        if (chMeta.Upper > small)
                        {
                            small = chMeta.Upper;
                        }
                    }

                    // Untouched sentinels give -1..1, and an equal low and high (per
                    // CommonUtility.IsEquals with tolerance 1e-18) is widened by 1 on each side.
                    // Otherwise 5% of the span is added at both ends. Example: Lowers 0 and -2
                    // with Uppers 10 and 8 give a span of 12, a margin of 0.6 and -2.6..10.6.
                    if ((big == double.MaxValue) || (small == double.MinValue))
                    {
                        big = -1;
                        small = 1;
                    }
                    else if (global::BRILAVEL.GENNECT.One.Common.Utilities.CommonUtility.IsEquals(big, small, 1e-18))
                    {
                        big = big - 1;
                        small = small + 1;
                    }
                    else
                    {
                        var x = Math.Abs(small - big) * 0.05;
                        big = big - x;
                        small = small + x;
                    }

                    axisY.UpperAll = small;
                    axisY.LowerAll = big;
                }

                var lower = axisY.LowerAll;
                var upper = axisY.UpperAll;

                foreach (var chMeta in axisY.Channels)
                {
                    // With ActionChannnelAdd set and no range-preserving rebuild, every channel is
                    // reset to the axis range. Otherwise a stored entry with at least two values
                    // is kept, and only channels without one get the axis range.
                    if ((WaveObject.DisplaySet.ValueAxis.ActionChannnelAdd) && (!isUpdateRange)) // チャネル追加時
                    {
                        axisDataDict[chMeta.ChannelID] = new double[] { lower, upper };
                    }
                    else if (oldaxisDataDict.ContainsKey(chMeta.ChannelID) && (oldaxisDataDict[chMeta.ChannelID].Length > 1))
                    {
                        axisDataDict[chMeta.ChannelID] = oldaxisDataDict[chMeta.ChannelID];
                    }
                    else
                    {
                        axisDataDict[chMeta.ChannelID] = new double[] { lower, upper };
                    }
                }
            }
        }

        /// <summary>
        /// Y軸を取得
        /// </summary>
        /// <param name="meta">Meta情報</param>
        /// <param name="axisDataY">Y軸のデータ</param>
        /// <param name="axisMode">軸のモード(Waveモード0 , FFT/Historyモード1)</param>
        /// <returns>true...取得成功</returns>
        private bool TryGetAxisData(LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject meta, out AxisDataY axisDataY, int axisMode = Constants.WAVE_VIEW_MODE_NORMAL)
        {
            // The out value stays null on every false return.
            axisDataY = null;

            if (meta == null)
            {
                return false;
            }

            if ((AxisDataList == null) || (AxisDataList.Count == 0))
            {
                return false;
            }

            // Outside normal mode no matching is done: the first record is returned whatever the
            // meta, which makes all channels share one axis.
            if (axisMode != Constants.WAVE_VIEW_MODE_NORMAL) // WAVEモード以外の場合(互換性のため残しておく)
            {
                axisDataY = AxisDataList[0];
                return true;
            }

            var ret = false;
            for (int i = 0; i < AxisDataList.Count; i++)
            {
                var axisData = AxisDataList[i];
                // Records with no channels are skipped; the first record whose IsMatch accepts the
                // meta and mode wins, so creation order decides when several could match.
                if ((axisData == null) || (axisData.Channels == null) || (axisData.Channels.Count == 0))
                {
                    continue;
                }

                if (axisData.IsMatch(meta, axisMode))
                {
                    ret = true;
                    axisDataY = axisData;
                    break;
                }
            }
            return ret;
        }

        /// <summary>
        /// Y軸作成：FFTなどで使用する
        /// </summary>
        /// <param name="meta">Metaデータ</param>
        /// <param name="focusedId">フォーカスを持つId</param>
        private void CreateAddCommonAxisData(LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject meta, string focusedId)
        {
            if (AxisDataList == null)
            {
                AxisDataList = new List<AxisDataY>();
            }

            // Once any record exists the call returns at once, which keeps a single common axis.
            if (AxisDataList.Count > 0)  // 共通軸は一つ
            {
                return;
            }

            // The shared axis has an empty name and unit, sits at the default tier, is visible and
            // auto-scaled, and uses the default decimal places; its key is a fresh GUID.
            var axisY = new AxisDataY
            {
                Key = Guid.NewGuid().ToString(),
                Name = string.Empty,
                Channels = new List<LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject>(),
                IsDefaultVisible = true, // 共通軸のデフォルト表示のデフォルトは表示
                IsVisible = true, // 共通軸の表示状態は表示
                DisplayType = 0, // 共通軸の表示形式はEU
                IsAutoScale = true, // 共通軸のAutoScaleはON
                Resolution = -3, // 共通軸の分解能は最大値で
                DecimalPlaceNumber = Constants.DEFAULT_DECIMAL_PLACE, // 共通軸の小数点以下の桁数は３桁
                DefaultPositionTier = Constants.AXIS_POSITION_TIER_DEFAULT, // 共通軸のPositionTierは0
                PositionTier = Constants.AXIS_POSITION_TIER_DEFAULT,
                Unit = string.Empty,
                UnitPrefix = string.Empty,
                LowerAll = double.MaxValue,
                UpperAll = double.MinValue,
            };
            axisY.AddOrUpdate(meta, focusedId);
            // LowerAll and UpperAll start at inverted sentinels; if they are still inverted after
            // AddOrUpdate, the axis falls back to -1..1.
            if (axisY.LowerAll > axisY.UpperAll)
            {
                axisY.LowerAll = -1;
                axisY.UpperAll = 1;
            }
            AxisDataList.Add(axisY);
        }

        /// <summary>
        /// Y軸作成
        /// </summary>
        /// <param name="meta">Metaデータ</param>
        /// <param name="focusedId">フォーカスを持つId</param>
        private void CreateAddAxisData(LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject meta, string focusedId)
        {
            if (meta == null)
            {
                return;
            }

            if (AxisDataList == null)
            {
                AxisDataList = new List<AxisDataY>();
            }

            // Each new axis takes the tier after the highest DefaultPositionTier so far. The
            // focused channel's axis is moved to the default tier and forced visible, while its
            // DefaultPositionTier still records the stacked tier.
            var nextSticky = GetNextPositionTier();
            var position = nextSticky;
            var visible = meta.IsAxisDefaultVisible;
            if (meta.ChannelID == focusedId)
            {
                position = Constants.AXIS_POSITION_TIER_DEFAULT;
                visible = true;
            }

            // The name falls back to a default built by PlotUtility from unit, channel name and
            // model name when the meta's AixsName is empty; the unit prefix comes from AuxUnit.
            var axisY = new AxisDataY
            {
                Key = Guid.NewGuid().ToString(),
                Name = string.IsNullOrEmpty(meta.AixsName) ? PlotUtility.GetDefaultNameAxisY(meta.Unit, meta.ChannelIdName, meta.ModelName) : meta.AixsName,
                Channels = new List<LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject>(),
                IsDefaultVisible = meta.IsAxisDefaultVisible,
                IsVisible = visible,
                DisplayType = meta.DisplayType,
                IsAutoScale = meta.IsAxisAutoScale,
                Resolution = meta.Resolution,
                DecimalPlaceNumber = meta.DecimalPlaceNumber,
                DefaultPositionTier = nextSticky,
                PositionTier = position,
                Unit = meta.Unit,
                UnitPrefix = meta.AuxUnit,
                LowerAll = double.MaxValue,
                UpperAll = double.MinValue,
            };
            axisY.AddOrUpdate(meta, focusedId);
            // Same fallback as for the common axis: a range still inverted after AddOrUpdate
            // becomes -1..1.
            if (axisY.LowerAll > axisY.UpperAll)
            {
                axisY.LowerAll = -1;
                axisY.UpperAll = 1;
            }
            AxisDataList.Add(axisY);
        }

        /// <summary>
        /// 次の層を取得
        /// </summary>
        /// <returns>次の層</returns>
        private int GetNextPositionTier()
        {
            // With no records, the first tier after the default is returned.
            if ((AxisDataList == null) || (AxisDataList.Count == 0))
            {
                return Constants.AXIS_POSITION_TIER_DEFAULT + 1;
            }

            var ret = int.MinValue;
            for (int i = 0; i < AxisDataList.Count; i++)
            {
                var axisData = AxisDataList[i];
                if (axisData == null)
                {
                    continue;
                }

                // The result is the highest DefaultPositionTier plus one, and null entries are
                // ignored; a list holding only nulls gives the same result as an empty one.
                // Example: tiers 1 and 2 give 3.
                ret = Math.Max(ret, axisData.DefaultPositionTier);
            }

            return ret == int.MinValue ? Constants.AXIS_POSITION_TIER_DEFAULT + 1 : ret + 1;
        }

        /// <summary>
        /// 目盛りの表示スタイル取得
        /// </summary>
        /// <param name="mode">目盛表示の位置モード</param>
        /// <returns>TickStyleオブジェクト</returns>
        private TickStyle GetTickStyle(int mode)
        {
            // POSITION_BOTH maps to crossing ticks, and any unknown position falls back to outside
            // ticks.
            switch (mode)
            {
                case LayoutMeta.WaveObject.DisplaySetObject.ScaleLineObject.TargetScaleLine.POSITION_OUTSIDE:
                    return TickStyle.Outside;
                case LayoutMeta.WaveObject.DisplaySetObject.ScaleLineObject.TargetScaleLine.POSITION_INSIDE:
                    return TickStyle.Inside;
                case LayoutMeta.WaveObject.DisplaySetObject.ScaleLineObject.TargetScaleLine.POSITION_BOTH:
                    return TickStyle.Crossing;
                default:
                    return TickStyle.Outside;
            }
        }

        /// <summary>
        /// プロットモデルのFontSizeのデフォルト値を取得します
        /// </summary>
        /// <param name="font_size">FontSize</param>
        /// <returns>FontSizeのデフォルト値</returns>
        private double GetFontSize(double font_size)
        {
            // A stored size of 0 means the plot model's default font size is used; any other value
            // passes through unchanged.
            if (font_size == 0)
            {
                return PlotModel.DefaultFontSize;
            }
            return font_size;
        }

        #endregion
    }
}
