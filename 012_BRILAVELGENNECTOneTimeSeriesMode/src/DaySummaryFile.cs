/*
 * Holds one day's aggregates per channel, keyed by summary metadata id, and serializes them with
 * DataContract. SetChannelData creates and configures an aggregate the first time an id is seen,
 * then passes the day's metadata to it on every call. The deserializing hook recreates the empty
 * dictionary, because DataContract deserialization does not run the constructor.
 */
using BRILAVEL.GENNECT.One.Common.Setting;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// 日集計ファイル用ヘッダ部
    /// </summary>
    [DataContract]
    [KnownType(typeof(DaySummaryFile))]
    public class DaySummaryFile 
    {
        /// <summary>
        /// 搭載機種の計測データ
        /// </summary>
        [DataMember(Order = 0)]
        public Dictionary<string, ChannelAggregateDay> ChannelData { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public DaySummaryFile()
        {
            Init();
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public DaySummaryFile(DaySummaryFile data) 
        {
            // The Dictionary copy constructor copies the key and value references, so a Clone
            // shares its ChannelAggregateDay objects with the source. Only adding or removing ids
            // is independent between the two.
            this.ChannelData = new Dictionary<string, ChannelAggregateDay>(data.ChannelData);
        }

        public virtual Object Clone()
        {
            return (new DaySummaryFile(this));
        }

        public void SetChannelData( DateTime target_day, 
                                    ChannelMetaData meta_data, 
                                    string summary_meta_id,
                                    GennectOneCommonAppDatakindSetting.MeasAggrKind aggr_kind, 
                                    GennectOneCommonAppDatakindSetting.MeasItemIdx data_kind, 
                                    Dictionary<string, string> special_value, 
                                    string none_def_string)
        {
            ChannelAggregateDay channel_data;
            // Only the first call for an id uses special_value, none_def_string, aggr_kind and
            // data_kind. Later calls for the same id reuse the existing aggregate and ignore those
            // arguments.
            if (!this.ChannelData.ContainsKey( summary_meta_id ))
            {
                channel_data = new ChannelAggregateDay();
                channel_data.SetSpecialValue(special_value);
                channel_data.SetNoneDefString(none_def_string);
                // The buffer is created after the special value and the none string are set,
                // keeping the order the aggregate receives its setup in.
                channel_data.CreateChannelBuffer( aggr_kind );
                if (data_kind == GennectOneCommonAppDatakindSetting.MeasItemIdx.VALUE_POWER_DEMAND_P)
                {
                    // Only VALUE_POWER_DEMAND_P sets this flag. Every other data kind leaves it at
                    // the aggregate's default.
                    channel_data.Is_p_dem_plus = true;
                }
                this.ChannelData[summary_meta_id ] = channel_data;
            } else
            {
                channel_data = this.ChannelData[ summary_meta_id ];
            }

            // Runs for both new and existing ids, so repeated calls feed successive metadata into
            // the same aggregate.
            channel_data.SetChannelMetaData( target_day, meta_data);
        }

        /// <summary>
        /// 指定チャネルのデータを返す
        /// </summary>
        public ChannelAggregateDay GetChanngelData( string channel_id )
        {
            // An unknown id returns a fresh aggregate that is not stored, so changes to it are
            // lost and the dictionary is not altered.
            if (this.ChannelData.ContainsKey( channel_id ))
            {
                return this.ChannelData[channel_id];
            } else
            {
                return new ChannelAggregateDay();
            }
        }

        //******************************************************//
        /// <summary>
        /// デシリアライズされるとき
        /// </summary>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            // Makes sure ChannelData exists before the serializer fills members, since
            // constructors are skipped during DataContract deserialization.
            Init();
        }

        private void Init()
        {
            this.ChannelData = new Dictionary<string, ChannelAggregateDay>();
        }
    }
}
