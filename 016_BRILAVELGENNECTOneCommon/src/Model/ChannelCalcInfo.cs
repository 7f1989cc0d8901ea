/*
 * Describes a calculated channel. To the base channel identity it adds a formula, its unit, high
 * and low alarm values, and the channels the formula uses, each with an alias. There are three
 * constructors: an empty one, one that takes each field, and a copy constructor that gives the
 * copy its own list of used channels. Property initializers do not run during data-contract
 * deserialization, so the copy constructor also accepts a source whose list is null.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// 演算チャンネルの情報（式、単位、警報値と式で使うチャンネル）
    /// </summary>
    [Serializable]
    [DataContract]
    public class ChannelCalcInfo : ChannelInfo
    {
        /// <summary> 式で使うチャンネル </summary>
        [DataMember(Name = "calc_used_channels")]
        public List<ChannelCalcUsedInfo> CalcUsedChannels { get; set; } = new List<ChannelCalcUsedInfo>();

        /// <summary> 単位 </summary>
        [DataMember(Name = "calc_unit")]
        public string CalcUnit { get; set; } = string.Empty;

        /// <summary> 演算式 </summary>
        [DataMember(Name = "formula")]
        public string Formula { get; set; } = string.Empty;

        /// <summary> 上限警報値 </summary>
        [DataMember(Name = "alarm_hi_value")]
        public double AlarmHiValue { get; set; }

        /// <summary> 下限警報値 </summary>
        [DataMember(Name = "alarm_lo_value")]
        public double AlarmLoValue { get; set; }

        public ChannelCalcInfo()
        {
        }

        public ChannelCalcInfo(string model, string serial, string id, string name, bool isChecked,
            List<ChannelCalcUsedInfo> calcUsedChannels, string unit, string formula,
            double alarmHiValue, double alarmLoValue)
            : base(model, serial, id, name, isChecked)
        {
            // A null list argument becomes an empty list. Unit and formula are stored as given,
            // even when null.
            this.CalcUsedChannels = calcUsedChannels ?? new List<ChannelCalcUsedInfo>();
            this.CalcUnit = unit;
            this.Formula = formula;
            this.AlarmHiValue = alarmHiValue;
            this.AlarmLoValue = alarmLoValue;
        }

        /// <summary>
        /// コピーを生成します（式で使うチャンネルのリストは複製します）。
        /// </summary>
        public ChannelCalcInfo(ChannelCalcInfo other) : base(other)
        {
            // The list is new, but its elements are the same ChannelCalcUsedInfo objects, so
            // changing an element's alias through the copy also changes it in the original.
            this.CalcUsedChannels = new List<ChannelCalcUsedInfo>(other.CalcUsedChannels ?? new List<ChannelCalcUsedInfo>());
            this.CalcUnit = other.CalcUnit;
            this.Formula = other.Formula;
            this.AlarmHiValue = other.AlarmHiValue;
            this.AlarmLoValue = other.AlarmLoValue;
        }
    }
}
