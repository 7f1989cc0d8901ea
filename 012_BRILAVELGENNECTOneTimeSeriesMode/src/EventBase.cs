/*
 * Abstract base for serializable events, carrying an icon id and a comment under fixed JSON and
 * DataContract member names and orders. Subclasses supply the "type" string and the event type.
 * Both DataContract and Json.NET attributes are applied, so either serializer writes the same
 * names.
 */
using Newtonsoft.Json;
using System.ComponentModel;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    [DataContract]
    [KnownType(typeof(ArbitralEvent))]
    public abstract class EventBase
    {
        //******************************************************//
        /// <summary>
        /// イベントのタイプ
        /// </summary>
        [DataMember(Name = "type", Order = 0)]
        [JsonProperty(PropertyName = "type", Order = 0)]
        [DefaultValue("")]
        public abstract string Type { get; set; }

        [DataMember(Name = "type_event", Order = 1)]
        [JsonProperty(PropertyName = "type_event", Order = 1)]
        public abstract EventType TypeEvent { get; set; }

        /// <summary>
        /// アイコン識別子
        /// </summary>
        [DataMember(Name = "icon_id", Order = 2)]
        [JsonProperty(PropertyName = "icon_id", Order = 2)]
        public string IconId { get; set; }

        /// <summary>
        /// イベントコメント
        /// </summary>
        [DataMember(Name = "comment", Order = 3)]
        [JsonProperty(PropertyName = "comment", Order = 3)]
        public string Comment { get; set; }

        //******************************************************//
        public EventBase()
        {
            Init();
        }

        //******************************************************//
        public EventBase(string iconId, string comment = "")
        {
            // Unlike the default constructor this one skips Init, so a null iconId stays null.
            IconId = iconId;
            Comment = comment;
        }

        //******************************************************//
        protected void InitBase()
        {
            // Lets derived classes reset IconId and Comment to empty strings, since Init itself is
            // private.
            Init();
        }

        private void Init()
        {
            IconId = string.Empty;
            Comment = string.Empty;
        }

        //******************************************************//
        [OnDeserializing]
        private void OnDeserializing(StreamingContext sc)
        {
            // Defaults both strings to empty before members are read, so a payload missing
            // "icon_id" or "comment" yields empty strings, not null.
            Init();
        }
    }
}
