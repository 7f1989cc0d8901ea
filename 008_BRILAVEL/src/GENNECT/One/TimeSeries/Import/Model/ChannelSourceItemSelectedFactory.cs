/*
 * Builds a three-level check tree from channel metadata that is already loaded. The tree has one
 * root node holding every channel, one group node per instrument (model and serial joined with
 * '#') and one leaf per channel. A dictionary collects the channels under each instrument key
 * before the group and leaf nodes are created. Every node starts checked and visible. Only the
 * channel-metadata overload works; the file-group overload throws.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms.TreeView;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using System;
using System.Collections.Generic;
using System.Linq;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model {
    internal class ChannelSourceItemSelectedFactory : ChannelSourceItemFactory {
        public override List<SourceItemBase> GetChannelSourceItems(List<FileGroupData> fileGroups) {
            // Thrown on every call, so callers of this factory must pass channel metadata instead
            // of file groups.
            throw new InvalidOperationException("This factory does not support this method.");
        }


        public override List<SourceItemBase> GetChannelSourceItems(List<ChannelMeta> channelMetas) {
            // チャンネルツリー ==> "時系列データ"
            List<SourceItemBase> itemRoot = new List<SourceItemBase>();


            // ロード済時系列データ
            ChannelSourceItem itemTimeSeriesData = new ChannelSourceItem() {
                Id = "Root",
                CheckState = CheckedState.CHECKED,
                DisplayName = Resources.TSI_TXT_TIMESERIES_DATA,
                HasSubGroup = true,
                IconIndex = 1,
                IsGroup = true,
                SourceObject = channelMetas,
                Visible = true
            };


            // ロード済時系列データ ==> グループ分けて　Insturmentの追加
            Dictionary<string, List<ChannelMeta>> instrumentChannelMap = new Dictionary<string, List<ChannelMeta>>();
            // A null list throws here. An empty list still yields a root with no sub items.
            foreach (ChannelMeta channelMeta in channelMetas) {
                // Example: model "X" with serial "01" gives key "X#01", and every channel sharing
                // both values lands in the same list.
                string instrumentKey = string.Format(@"{0}#{1}", channelMeta._Instrument._Model, channelMeta._Instrument._Serial);

                if (!instrumentChannelMap.ContainsKey(instrumentKey)) {
                    instrumentChannelMap[instrumentKey] = new List<ChannelMeta>();
                }

                instrumentChannelMap[instrumentKey].Add(channelMeta);
            }


            // Insturment ==> グループ分けて　Channelの追加
            foreach (string instrumentKey in instrumentChannelMap.Keys.ToList()) {
                // The group node uses the key as both Id and label, and holds the instrument's
                // channel list as its source object.
                ChannelSourceItem itemInstrument = new ChannelSourceItem() {
                    Id = instrumentKey,
                    CheckState = CheckedState.CHECKED,
                    DisplayName = instrumentKey,
                    HasSubGroup = true,
                    IconIndex = 3,
                    IsGroup = true,
                    SourceObject = instrumentChannelMap[instrumentKey],
                    Visible = true
                };


                // Channelの追加
                foreach (ChannelMeta channelMeta in instrumentChannelMap[instrumentKey]) {
                    // Each leaf holds its own ChannelMeta, so a checked leaf can be mapped
                    // straight back to the channel.
                    SourceItemBase itemChannel = new ChannelSourceItem() {
                        Id = channelMeta._Id,
                        CheckState = CheckedState.CHECKED,
                        DisplayName = channelMeta._Name,
                        HasSubGroup = false,
                        IconIndex = 6,
                        IsGroup = false,
                        SourceObject = channelMeta,
                        Visible = true
                    };

                    itemInstrument.SubItems.Add(itemChannel);
                }

                itemTimeSeriesData.SubItems.Add(itemInstrument);
            }

            // The result always has exactly one element, the root, whatever the input size.
            itemRoot.Add(itemTimeSeriesData);

            return itemRoot;
        }
    }
}
