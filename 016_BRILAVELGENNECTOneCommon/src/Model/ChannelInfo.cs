/*
 * Identifies one measurement channel by model, serial and channel ID, and holds its display name,
 * a selection flag, and three flags for which statistics appear in a report. The KnownType
 * attributes let a data-contract serializer accept a ChannelCalcInfo or ChannelCalcUsedInfo where
 * a ChannelInfo is declared. The copy constructor is the base of both derived types' copy
 * constructors.
 */
using System;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// チャンネル情報（機種・シリアル・チャンネルID・名前と選択状態）
    /// </summary>
    [Serializable]
    [DataContract]
    [KnownType(typeof(ChannelCalcInfo))]
    [KnownType(typeof(ChannelCalcUsedInfo))]
    public class ChannelInfo
    {
        /// <summary>
        /// チャンネルの種別（一覧の絞り込み用）
        /// </summary>
        public enum ChannelType
        {
            /// <summary> すべて </summary>
            All
        }

        /// <summary> 機種 </summary>
        [DataMember(Name = "model")]
        public string Model { get; set; } = string.Empty;

        /// <summary> シリアル番号 </summary>
        [DataMember(Name = "serial")]
        public string Serial { get; set; } = string.Empty;

        /// <summary> チャンネルID </summary>
        [DataMember(Name = "id")]
        public string Id { get; set; } = string.Empty;

        /// <summary> チャンネル名 </summary>
        [DataMember(Name = "name")]
        public string Name { get; set; } = string.Empty;

        /// <summary> 選択されているか </summary>
        [DataMember(Name = "is_checked")]
        public bool IsChecked { get; set; }

        /// <summary> レポートに平均値を出すか </summary>
        [DataMember(Name = "is_report_avg")]
        public bool IsReportAvg { get; set; }

        /// <summary> レポートに最大値を出すか </summary>
        [DataMember(Name = "is_report_max")]
        public bool IsReportMax { get; set; }

        /// <summary> レポートに最小値を出すか </summary>
        [DataMember(Name = "is_report_min")]
        public bool IsReportMin { get; set; }

        public ChannelInfo()
        {
        }

        /// <summary>
        /// The report flags stay false here. Null arguments are stored as null, replacing the
        /// empty-string defaults.
        /// </summary>
        public ChannelInfo(string model, string serial, string id, string name, bool isChecked = false)
        {
            this.Model = model;
            this.Serial = serial;
            this.Id = id;
            this.Name = name;
            this.IsChecked = isChecked;
        }

        /// <summary>
        /// コピーを生成します。
        /// </summary>
        public ChannelInfo(ChannelInfo other)
        {
            // All eight data members are copied, including the report flags, which the field
            // constructor does not take. A null source throws.
            this.Model = other.Model;
            this.Serial = other.Serial;
            this.Id = other.Id;
            this.Name = other.Name;
            this.IsChecked = other.IsChecked;
            this.IsReportAvg = other.IsReportAvg;
            this.IsReportMax = other.IsReportMax;
            this.IsReportMin = other.IsReportMin;
        }
    }
}
