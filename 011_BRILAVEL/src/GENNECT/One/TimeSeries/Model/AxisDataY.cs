/*
 * Groups the channels that share one Y axis and keeps that axis' combined range, visibility and
 * position tier. IsMatch decides whether a channel's meta fits this axis; AddOrUpdate and Remove
 * change Channels and refresh LowerAll and UpperAll through UpdateLowerUpper, and UpdateByFocus
 * sets visibility and tier from the focused channel. LowerAll starts at double.MaxValue and
 * UpperAll at double.MinValue so that the first channel's bounds replace them. AxisZoomControl
 * keeps an original and a current min/max for one axis, and Reset copies the original back.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using static BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta.WaveObject.ChannelDataObject.ChannelObject;
using MetaInfoObject = BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta.WaveObject.ChannelDataObject.ChannelObject.MetaInfoObject;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class AxisDataY
    {
        public string Key { get; set; }
        public string Name { get; set; }
        public string UnitPrefix { get; set; } = string.Empty;
        public string Unit { get; set; } = string.Empty;
        public bool IsVisible { get; set; }
        public bool IsDefaultVisible { get; set; }
        public bool IsAutoScale { get; set; } = true;
        public int PositionTier { get; set; }
        public int DefaultPositionTier { get; set; }
        /// <summary>
        /// Compared by IsMatch only when DisplayType is Engineering.
        /// </summary>
        public int Resolution { get; set; } = -3;
        /// <summary>
        /// Compared by IsMatch only when DisplayType is not Engineering.
        /// </summary>
        public int DecimalPlaceNumber { get; set; } = 3;
        public int DisplayType { get; set; }
        /// <summary>
        /// UpperAll and LowerAll start as sentinels that any real bound beats; after a full rescan
        /// of an empty Channels list they return to these values.
        /// </summary>
        public double UpperAll { get; set; } = double.MinValue;
        public double LowerAll { get; set; } = double.MaxValue;
        public List<MetaInfoObject> Channels { get; set; } = new List<MetaInfoObject>();
        public AxisDataY()
        {

        }
        /// <summary>
        /// Null meta never matches, and any mode other than traces accepts every channel. In traces
        /// mode, logic, alarm and step channels never match. All others must equal this axis in
        /// auto-scale flag, axis name, display type, Resolution or DecimalPlaceNumber, unit prefix
        /// and unit. Manual-scale channels must also have Upper and Lower exactly equal to UpperAll
        /// and LowerAll.
        /// </summary>
        public bool IsMatch(MetaInfoObject meta, int axisMode = (int)Common.Constant.AxisMode.AxisModeTraces)
        {
            if (meta == null)
            {
                return false;
            }
            if (axisMode != (int)Common.Constant.AxisMode.AxisModeTraces)
            {
                return true;
            }
            else
            {
                // Names are upper-cased first, so "ch_l5" matches L[0-9]{1,2}$, while "L123" does
                // not because the L is followed by three digits. ALM[0-9]{0,2}$ allows zero
                // digits, so a name ending in "ALM" matches.
                if (meta.ChannelIdName.ToUpperInvariant().Contains("LOGIC") ||
                    Regex.IsMatch(meta.ChannelIdName.ToUpperInvariant(), "L[0-9]{1,2}$") ||
                    Regex.IsMatch(meta.ChannelIdName.ToUpperInvariant(), "ALM[0-9]{0,2}$") ||
                    meta.ChannelPlotType.ToUpperInvariant() == "STEP" ||
                    meta.ChannelPlotType.ToUpperInvariant() == "STEP_AREA_LOG")
                {
                    return false;
                }

                // The auto-scale branch skips the range check because an auto-scale axis derives
                // its range from its own channels.
                if (meta.IsAxisAutoScale)
                {
                    if (meta.IsAxisAutoScale != IsAutoScale)
                    {
                        return false;
                    }
                    if (meta.AixsName != Name)
                    {
                        return false;
                    }
                    if (meta.DisplayType != DisplayType)
                    {
                        return false;
                    }
                    // Only one precision field is compared, so two channels that differ only in
                    // the unused one can still share the axis.
                    if (meta.DisplayType == (int)Constant.DisplayType.Engineering)
                    {
                        if (meta.Resolution != Resolution)
                        {
                            return false;
                        }
                    }
                    else
                    {
                        if (meta.DecimalPlaceNumber != DecimalPlaceNumber)
                        {
                            return false;
                        }
                    }
                    if (meta.AuxUnit != UnitPrefix)
                    {
                        return false;
                    }
                    if (meta.Unit != Unit)
                    {
                        return false;
                    }
                    return true;
                }
                else
                {
                    if (meta.IsAxisAutoScale != IsAutoScale)
                    {
                        return false;
                    }
                    if (meta.AixsName != Name)
                    {
                        return false;
                    }
                    if (meta.DisplayType != DisplayType)
                    {
                        return false;
                    }
                    if (meta.DisplayType == (int)Constant.DisplayType.Engineering)
                    {
                        if (meta.Resolution != Resolution)
                        {
                            return false;
                        }
                    }
                    else
                    {
                        if (meta.DecimalPlaceNumber != DecimalPlaceNumber)
                        {
                            return false;
                        }
                    }
                    if (meta.AuxUnit != UnitPrefix)
                    {
                        return false;
                    }
                    if (meta.Unit != Unit)
                    {
                        return false;
                    }
                    // Exact double equality: a manual channel with bounds [0,10] joins only an
                    // axis whose LowerAll is 0 and UpperAll is 10.
                    if (meta.Upper != UpperAll)
                    {
                        return false;
                    }
                    if (meta.Lower != LowerAll)
                    {
                        return false;
                    }
                    return true;
                }
            }
        }
        /// <summary>
        /// Linear search by ChannelID; returns false for a null or empty id or an empty list.
        /// </summary>
        public bool IsContain(string channelId)
        {
            if (string.IsNullOrEmpty(channelId) || Channels == null || Channels.Count == 0)
            {
                return false;
            }

            bool result = false;
            for (int index = 0; index < Channels.Count; index++)
            {
                if (Channels[index].ChannelID == channelId)
                {
                    result = true;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// In traces mode, the axis holding the focused channel is shown at Tier0. Any other axis
        /// is shown only if at least one of its channels is default-visible. In every other mode
        /// the axis is always shown at Tier0.
        /// </summary>
        public void UpdateByFocus(string focusedId, int axisMode = (int)Common.Constant.AxisMode.AxisModeTraces)
        {
            if (axisMode == (int)Common.Constant.AxisMode.AxisModeTraces)
            {
                if (IsContain(focusedId, out var index))
                {
                    IsVisible = true;
                    PositionTier = (int)Constant.AxisPositionTier.Tier0;
                }
                else
                {
                    bool visible = false;
                    //一つでもデフォルト表示のチャネルがあるか
                    for (int i = 0; i < Channels.Count; i++)
                    {
                        if (Channels[i].IsAxisDefaultVisible)
                        {
                            visible = true;
                        }
                    }
                    IsVisible = visible;

                    // Only an axis sitting at Tier0 is moved back to DefaultPositionTier; an axis
                    // at another tier keeps it.
                    if (PositionTier == (int)Constant.AxisPositionTier.Tier0)
                    {
                        PositionTier = DefaultPositionTier;
                    }
                }
            }
            else
            {
                IsVisible = true;
                PositionTier = (int)Constant.AxisPositionTier.Tier0;
            }
        }
        /// <summary>
        /// Scans from the end and removes one entry only, the last with that id.
        /// </summary>
        public void Remove(string channelId)
        {
            if (string.IsNullOrEmpty(channelId) || Channels == null || Channels.Count == 0)
            {
                return;
            }

            bool updateFlag = false;
            for (int index = Channels.Count - 1; index >= 0; index--)
            {
                if (Channels[index].ChannelID == channelId)
                {
                    Channels.RemoveAt(index);
                    updateFlag = true;
                    break;
                }
            }
            if (updateFlag)
            {
                // Passing NaN forces a full rescan; a manual-scale axis keeps its bounds after a
                // channel leaves.
                if (IsAutoScale)
                {
                    UpdateLowerUpper(double.NaN, double.NaN);
                }
            }
        }
        /// <summary>
        /// Visibility is only ever switched on here, never off; the focused channel's axis also
        /// moves to Tier0.
        /// </summary>
        public void AddOrUpdate(MetaInfoObject meta, string focusedId)
        {
            if (meta == null || Channels == null)
            {
                return;
            }

            if (IsContain(meta.ChannelID, out var index))
            {
                Channels[index] = meta;
                // A full rescan is needed because widening cannot shrink the range: with channels
                // [0,10] and [0,5], replacing the first by [0,4] rescans to UpperAll 5, while
                // widening would keep 10.
                UpdateLowerUpper(double.NaN, double.NaN);

                if (meta.IsAxisDefaultVisible)
                {
                    IsVisible = true;
                }

                if (meta.ChannelID == focusedId)
                {
                    IsVisible = true;
                    PositionTier = (int)Constant.AxisPositionTier.Tier0;
                }
            }
            else
            {
                Channels.Add(meta);
                // A new channel only widens the range: with LowerAll -1 and UpperAll 5, adding
                // [-2,3] gives LowerAll -2 and UpperAll 5.
                UpdateLowerUpper(meta.Lower, meta.Upper);

                if (meta.IsAxisDefaultVisible)
                {
                    IsVisible = true;
                }

                if (meta.ChannelID == focusedId)
                {
                    IsVisible = true;
                    PositionTier = (int)Constant.AxisPositionTier.Tier0;
                }
            }
        }
        /// <summary>
        /// index stays -1 when the id is not found.
        /// </summary>
        private bool IsContain(string channelId, out int index)
        {
            index = -1;
            if (string.IsNullOrEmpty(channelId) || Channels == null || Channels.Count == 0)
            {
                return false;
            }

            bool result = false;
            for (int i = 0; i < Channels.Count; i++)
            {
                if (Channels[i].ChannelID == channelId)
                {
                    result = true;
                    index = i;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// NaN in either argument rebuilds both bounds from all channels, starting from the
        /// sentinels; otherwise the bounds only widen. A channel whose Lower or Upper is NaN leaves
        /// the rescan unchanged, since every comparison with NaN is false.
        /// </summary>
        private void UpdateLowerUpper(double lower, double upper)
        {
            if (double.IsNaN(lower) ||
                double.IsNaN(upper))
            {
                LowerAll = double.MaxValue;
                UpperAll = double.MinValue;
                foreach (var meta in Channels)
                {
                    if (meta.Lower < LowerAll)
                    {
                        LowerAll = meta.Lower;
                    }
                    if (meta.Upper > UpperAll)
                    {
                        UpperAll = meta.Upper;
                    }
                }
            }
            else
            {
                if (lower < LowerAll)
                {
                    LowerAll = lower;
                }
                if (upper > UpperAll)
                {
                    UpperAll = upper;
                }
            }
        }
    }
    /// <summary>
    /// CurMin and CurMax hold the current range and OrgMin and OrgMax the original one.
    /// </summary>
    public class AxisZoomControl
    {
        public string Key { get; set; }

        public double OrgMin { get; set; }

        public double OrgMax { get; set; }

        public double CurMin { get; set; }

        public double CurMax { get; set; }

        public System.Drawing.Color Color { get; set; }

        public string AxisName { get; set; }

        public List<string> ChannelNames { get; set; }

        public AxisZoomControl()
        {
            // Key, AxisName and ChannelNames start empty rather than null.
            this.Key = string.Empty;
            this.AxisName = string.Empty;
            this.ChannelNames = new List<string>();
        }

        public void Reset()
        {
            this.CurMin = this.OrgMin;
            this.CurMax = this.OrgMax;
        }
    }
}
