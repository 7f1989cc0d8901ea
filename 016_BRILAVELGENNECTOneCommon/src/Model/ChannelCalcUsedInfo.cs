/*
 * Records one channel used by a calculated channel's formula: a full copy of the channel's fields
 * plus the alias the formula uses for it.
 */
using System;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// 演算チャンネルの式で使うチャンネルと、式の中での別名（C01 など）
    /// </summary>
    [Serializable]
    [DataContract]
    public class ChannelCalcUsedInfo : ChannelInfo
    {
        /// <summary> 式の中での別名 </summary>
        [DataMember(Name = "alias")]
        public string Alias { get; set; } = string.Empty;

        public ChannelCalcUsedInfo()
        {
        }

        /// <summary>
        /// The base copy constructor copies the channel's fields by value, so later changes to the
        /// channel object do not reach this entry. A null channel throws.
        /// </summary>
        public ChannelCalcUsedInfo(ChannelInfo channel, string alias) : base(channel)
        {
            this.Alias = alias;
        }
    }
}
