/*
 * Keeps the wiring assigned to input channels as a JSON-persisted list of entries, each with a
 * wiring name, a sync name and a comment. By default there are sixteen entries, eight primary and
 * eight secondary, all held in one static object. LoadSetting reads that object from the default
 * path or from a given file and falls back to the defaults; SaveSetting writes it back. Every
 * query and update method except GetUsedChannel works on the static object's list rather than on
 * the object it is called on. They use ConstantPower.Wire2CH_Count to learn how many consecutive
 * channels one wiring occupies.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using System.Text;
using System.Text.RegularExpressions;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.TimeSeries.Common;

namespace BRILAVEL.GENNECT.One.TimeSeries.Setting
{
    /// <summary>
    /// 設定をJsonで保存する。
    /// </summary>
    [DataContractAttribute()]
    [KnownTypeAttribute(typeof(WireDataSetting))]
    public class WireDataSetting : GennectOneCommonAppSettingBase
    {
        // 編集中
        [IgnoreDataMember]
        public bool IsEditWire { get; private set; }

        /// <summary>
        /// 設定
        /// </summary>
        static WireDataSetting instance = null;
        /// <summary>
        /// Wiring name that marks a channel as unused; UpdateWire assigns it to leftover channels,
        /// and IsChannelValid reports such channels as invalid.
        /// </summary>
        [IgnoreDataMember()]
        public static readonly string NopChannel = "------";

        /// <summary>
        /// 設定を取得(ファイルから)
        /// </summary>
        /// <returns>設定</returns>
        public static WireDataSetting LoadSetting()
        {
            // Only the first call reads the file; after that the cached object is returned even if
            // the file has changed.
            if (null == instance)
            {
                // Load returns null when the file is absent or cannot be read, and in that case
                // the default sixteen-channel object is cached instead.
                instance = new WireDataSetting().Load() as WireDataSetting;
                if (null == instance)
                {
                    instance = new WireDataSetting();
                }
            }
            return instance;
        }

        /// <summary>
        /// 設定を取得(ファイルから)
        /// </summary>
        /// <param name="strFullPath">ファイルのパス名</param>
        /// <returns>設定</returns>
        public static WireDataSetting LoadSetting(string strFullPath)
        {
            // Unlike the parameterless overload, this always rereads the file and replaces the
            // cached object, even when one is already loaded.
            instance = new WireDataSetting().Load(strFullPath) as WireDataSetting;
            if (null == instance)
            {
                instance = new WireDataSetting();
                // The default object is given the requested path, so it stays tied to that file
                // rather than to the default one.
                instance.SetFileInfo(strFullPath);
            }
            return instance;
        }

        /// <summary>
        /// 設定を保存
        /// </summary>
        public override void SaveSetting()
        {
            try
            {
                // Writes the static object to this object's FullPath; nothing happens before a
                // LoadSetting call, and serialization errors are swallowed.
                if (null == instance) { return; }
                try
                {
                    JsonSerializer.SerializeToFile(FullPath, instance, Encoding.UTF8);
                }
                catch
                {
                    return;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// チャンネルリスト
        /// </summary>
        [DataMemberAttribute(Order = 0)]
        public List<Channel2Wire> Channels2Wire { get; set; } = new List<Channel2Wire>();

        /// <summary>
        /// Maps 1-based positions in the whole channel list to whether a group starting there uses
        /// wire_name. A wiring listed in Wire2CH_Count makes the loop skip the rest of its
        /// channels, so only the first channel of a group can be marked. For example, if a wiring
        /// spans three channels at positions 1 to 3, only key 1 becomes true and the scan resumes
        /// at position 4. A name missing from the table advances one position.
        /// </summary>
        public Dictionary<int, bool> GetUsedChannel(string wire_name)
        {
            Dictionary<int, bool> ret = new Dictionary<int, bool>();
            for (int i = 0; i < Channels2Wire.Count; i++)
            {
                // Every position starts as false, so the result has one key per list entry,
                // including the skipped ones.
                ret[i + 1] = false;
            }

            for (int i = 0; i < Channels2Wire.Count; i++)
            {
                var w = Channels2Wire[i].WireName;
                if (w == wire_name)
                {
                    ret[i + 1] = true;
                }
                if (ConstantPower.Wire2CH_Count.ContainsKey(w))
                {
                    i += ConstantPower.Wire2CH_Count[w] - 1;
                }
            }
            return ret;
        }

        /// <summary>
        /// Checks a grouped channel name such as Pri_CH123, whose digits after CH list the channels
        /// of one group; for that name the prefix is Pri, the digit count is 3 and the first
        /// channel is Pri_CH1. The name is valid only when Pri_CH1's wiring appears in
        /// Wire2CH_Count with a count of 3 and the next two entries of the Pri list carry the same
        /// wiring.
        /// </summary>
        public bool IsValidateCH(string ch_name)
        {
            var pri_sec = ch_name.IndexOf('_');
            if (pri_sec < 0)
            {
                // A name without an underscore has no group prefix and is rejected.
                return false;
            }
            var wire2ch = instance.Channels2Wire.FindAll(x => x.Channel.Substring(0, pri_sec) == ch_name.Substring(0, pri_sec));
            if (wire2ch == null || wire2ch.Count == 0)
            {
                return false;
            }
            // -- A相の場合のみ以下
            var pri_ch = ch_name.Substring(pri_sec + 3);
            // Skipping the underscore and the two characters after it leaves only the digits, so
            // their length is the channel count.
            var ch_num = pri_ch.Length;
            pri_ch = ch_name.Substring(0, pri_sec + 4);
            // --
            for (int i = 0; i < wire2ch.Count; i++)
            {
                if (wire2ch[i].Channel == pri_ch)
                {
                    // validateチェック
                    string pri_w = wire2ch[i].WireName;
                    // A wiring with no known channel count ends the search, and the name is
                    // rejected.
                    if (!ConstantPower.Wire2CH_Count.ContainsKey(pri_w))
                    {
                        break;
                    }
                    // 同じ回路数(主)であること
                    // A相のチャンネルと使っているCH数と合っているか
                    if (ConstantPower.Wire2CH_Count[pri_w] != ch_num)
                    {
                        // 回路数(副)が異なっている。
                        return false;
                    }

                    // Math.Min keeps the check inside the list when a group would run past its
                    // end, in which case only the existing entries are compared.
                    for (int j = (i + 1); j < Math.Min(wire2ch.Count, i + ConstantPower.Wire2CH_Count[pri_w]); j++)
                    {
                        if (wire2ch[j].WireName != pri_w)
                        {
                            return false;
                        }
                    }
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Returns the comment of the first channel in a name like Pri_CH23: the first digit after
        /// the underscore selects the entry, so this name yields Pri_CH2's comment.
        /// </summary>
        public string GetComment(string ch_name)
        {
            // PRI/SECで設定された配線設定を返す
            var sp = Regex.Split(ch_name, "_");
            // A name that does not split into exactly one prefix and one channel part gives an
            // empty string.
            if (sp == null || sp.Length != 2)
            {
                // 不正なCH名
                return string.Empty;
            }
            var wire2ch = instance.Channels2Wire.FindAll(x => x.Channel.Substring(0, sp[0].Length) == sp[0]);
            if (wire2ch == null || wire2ch.Count == 0)
            {
                return string.Empty;
            }

            var mc = Regex.Matches(sp[1], @"\d");
            var pri_sec = string.Format("{0}_CH{1}", sp[0], mc[0]);
            var wire2cch = wire2ch.Find(x => x.Channel == pri_sec);
            if (wire2cch != null)
            {
                return wire2cch.Comment;
            }
            return string.Empty;
        }

        /// <summary>
        /// Rewrites the wiring of one eight-channel group from a comma list such as 1P2W,1P2W,
        /// where pri_sec_ch is the group prefix, for example Pri or Sec.
        /// </summary>
        public void UpdateWire(string pri_sec_ch, string wire_data)
        {
            if (string.IsNullOrEmpty(wire_data))
            {
                return;
            }
            // 1P2W,1P2W,1P2W,1P2W
            string[] wires = wire_data.Split(',');
            if (wires.Length == 0)
            {
                return;
            }

            // FindAll builds a new list that holds the same entry objects, so sorting it leaves
            // the stored order alone while the WireName assignments below change the stored
            // entries.
            var wire2ch = instance.Channels2Wire.FindAll(x => x.Channel.Substring(0, pri_sec_ch.Length) == pri_sec_ch);
            if (wire2ch == null || wire2ch.Count == 0)
            {
                return;
            }

            // 主,副回路の8ch想定
            if (wire2ch.Count != 8)
            {
                // A prefix that matches any number of entries other than eight leaves the wiring
                // unchanged.
                return;
            }
            // IsEditWire is cleared on the static object; only Init sets it back to true.
            instance.IsEditWire = false;
            // Sorting by name puts CH1 to CH8 in order, so wirings fill the channels starting from
            // the first; this order holds because channel numbers have a single digit.
            wire2ch.Sort((w1, w2) =>
            {
                return string.Compare(w1.Channel, w2.Channel);
            });
            int pos = 0;
            // Each known wiring claims its count of consecutive channels, and unknown names are
            // skipped without using a channel. For example, if the table gives 1P2W one channel,
            // 1P2W,1P2W sets CH1 and CH2 and leaves six channels for the marker below. The counts
            // must add up to no more than eight.
            for (int i = 0; i < wires.Length; i++)
            {
                string wire = wires[i];
                if (ConstantPower.Wire2CH_Count.ContainsKey(wire))
                {
                    int count = ConstantPower.Wire2CH_Count[wire];
                    for (int j = 0; j < count; j++)
                    {
                        wire2ch[pos].WireName = wire;
                        pos++;
                    }
                }
            }
            // Channels that no wiring claimed are marked as unused.
            if (pos != wire2ch.Count)
            {
                for (int i = pos; i < wire2ch.Count; i++)
                {
                    wire2ch[i].WireName = NopChannel;
                }
            }

        }

        /// <summary>
        /// Only a channel found in the list with the unused marker is invalid; empty names and
        /// names not in the list count as valid.
        /// </summary>
        public bool IsChannelValid(string ch_name)
        {
            if (!string.IsNullOrEmpty(ch_name))
            {
                var idx = instance.Channels2Wire.FindIndex(x => x.Channel == ch_name);
                if (idx >= 0)
                {
                    if (instance.Channels2Wire[idx].WireName == WireDataSetting.NopChannel)
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        #region private

        /// <summary>
        /// チャンネルと配線リスト
        /// </summary>
        [DataContract()]
        public class Channel2Wire
        {
            /// <summary>
            /// チャンネル
            /// </summary>
            [DataMemberAttribute(Order = 0)]
            public string Channel { get; set; }

            /// <summary>
            /// 配線名
            /// </summary>
            [DataMemberAttribute(Order = 1)]
            public string WireName { get; set; }

            /// <summary>
            /// 同期名
            /// </summary>
            [DataMemberAttribute(Order = 2)]
            public string SyncName { get; set; }

            /// <summary>
            /// コメント
            /// </summary>
            [DataMemberAttribute(Order = 3)]
            public string Comment { get; set; }
        }

        #endregion

        /// <summary>
        /// 設定を取得(ファイルから)
        /// </summary>
        /// <returns>設定</returns>
        protected override GennectOneCommonAppSettingBase Load()
        {
            // This local shadows the static field, so loading leaves the cache untouched. It
            // returns null rather than a default object when the file is absent or reading throws,
            // and LoadSetting relies on that to build the defaults itself.
            GennectOneCommonAppSettingBase instance = null;
            try
            {
                if (!File.Exists(FullPath))
                {
                    return null;
                }
                instance = JsonSerializer.DeserializeFromFile<WireDataSetting>(FullPath, Encoding.UTF8);
                return instance;
            }
            catch
            {
            }
            return instance;
        }

        /// <summary>
        /// 設定を取得(ファイルから)
        /// </summary>
        /// <returns>設定</returns>
        private GennectOneCommonAppSettingBase Load(string fullPath)
        {
            WireDataSetting instance = null;
            // Pointing this object at fullPath first makes the existence check and the read use
            // the requested file.
            SetFileInfo(fullPath);
            try
            {
                if (!File.Exists(FullPath))
                {
                    return null;
                }
                instance = JsonSerializer.DeserializeFromFile<WireDataSetting>(FullPath, Encoding.UTF8);
                if (instance != null)
                {
                    // The loaded object is a separate object built by the deserializer, so it is
                    // also pointed at the file it came from, which lets SaveSetting write back
                    // there.
                    instance.SetFileInfo(fullPath);
                }
                return instance;
            }
            catch
            {
            }
            return instance;
        }

        /// <summary>
        /// デフォルトコンストラクタ
        /// </summary>
        WireDataSetting() : base(typeof(WireDataSetting)) { Init(); }

        /// <summary>
        /// デシリアライズ前に保存先情報とチャンネルリストを初期化する
        /// </summary>
        /// <param name="context"></param>
        [OnDeserializing()]
        void OnDeserializing(StreamingContext context)
        {
            // Init runs before stored values are applied, so the sixteen defaults remain only when
            // the file has no channel list; a stored list replaces them. Loaded objects therefore
            // also start with IsEditWire true.
            Initialize(typeof(WireDataSetting));
            Init();
        }

        /// <summary>
        /// Builds the default list of Pri_CH1 to Pri_CH8 followed by Sec_CH1 to Sec_CH8, each wired
        /// 1P2W with sync U1 and an empty comment, and then sets IsEditWire.
        /// </summary>
        private void Init()
        {
            this.Channels2Wire = new List<Channel2Wire>();
            //InputChannels
            for (var i = 0; i < 8; i++)
            {
                Channels2Wire.Add(
                    new Channel2Wire()
                    {
                        Channel = "Pri_CH" + (i + 1).ToString(),
                        WireName = "1P2W",
                        SyncName = "U1",
                        Comment = string.Empty
                    });
            }
            for (var i = 0; i < 8; i++)
            {
                Channels2Wire.Add(
                    new Channel2Wire()
                    {
                        Channel = "Sec_CH" + (i + 1).ToString(),
                        WireName = "1P2W",
                        SyncName = "U1",
                        Comment = string.Empty
                    });
            }
            IsEditWire = true;
        }
    }
}
