/*
 * Holds the serializable fields of a common header: UUID, folder, type, title, comment, the
 * combined date-time with separate date and time parts, a check flag, a group path and seven
 * string lists. The Order values fix the member order in the serialized output. A data-contract
 * serializer creates the object without running the property initializers, so the OnDeserializing
 * callback sets the same empty defaults before the members are read, and members missing from the
 * input stay empty rather than null. Nothing here keeps Date and Time consistent with Datetime;
 * callers set all three.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// 共通ヘッダの項目（DBFieldHeader / HeaderProperty の各項目）
    /// </summary>
    [Serializable]
    [DataContract]
    public class CommonHeaderBase
    {
        /// <summary> UUID </summary>
        [DataMember(Name = "uuid", Order = 0)]
        public string Uuid { get; set; } = string.Empty;

        /// <summary> ファイルの場所（データルート配下のフォルダ名） </summary>
        [DataMember(Name = "folder", Order = 1)]
        public string Folder { get; set; } = string.Empty;

        /// <summary> 種別 </summary>
        [DataMember(Name = "type", Order = 2)]
        public string Type { get; set; } = string.Empty;

        /// <summary> タイトル（コメント） </summary>
        [DataMember(Name = "title", Order = 3)]
        public string Title { get; set; } = string.Empty;

        /// <summary> 備考欄 </summary>
        [DataMember(Name = "comment", Order = 4)]
        public string Comment { get; set; } = string.Empty;

        /// <summary> 日時 "yyyy-MM-dd HH:mm:ss" </summary>
        [DataMember(Name = "datetime", Order = 5)]
        public string Datetime { get; set; } = string.Empty;

        /// <summary> 日付 </summary>
        [DataMember(Name = "date", Order = 6)]
        public string Date { get; set; } = string.Empty;

        /// <summary> 時刻 </summary>
        [DataMember(Name = "time", Order = 7)]
        public string Time { get; set; } = string.Empty;

        /// <summary> チェック </summary>
        [DataMember(Name = "check", Order = 8)]
        public bool Check { get; set; }

        /// <summary> 機種 </summary>
        [DataMember(Name = "model", Order = 9)]
        public List<string> Model { get; set; } = new List<string>();

        /// <summary> シリアル番号 </summary>
        [DataMember(Name = "serial", Order = 10)]
        public List<string> Serial { get; set; } = new List<string>();

        /// <summary> 機器備考欄 </summary>
        [DataMember(Name = "instrument", Order = 11)]
        public List<string> Instrument { get; set; } = new List<string>();

        /// <summary> タグ情報 </summary>
        [DataMember(Name = "tag", Order = 12)]
        public List<string> Tag { get; set; } = new List<string>();

        /// <summary> 付加情報 </summary>
        [DataMember(Name = "additional", Order = 13)]
        public List<string> Additional { get; set; } = new List<string>();

        /// <summary> コピー済みフォルダ </summary>
        [DataMember(Name = "co_folders", Order = 14)]
        public List<string> CoFolders { get; set; } = new List<string>();

        /// <summary> GPS情報 </summary>
        [DataMember(Name = "gps", Order = 15)]
        public List<string> Gps { get; set; } = new List<string>();

        /// <summary> グループパス </summary>
        [DataMember(Name = "group_path", Order = 16)]
        public string GroupPath { get; set; } = string.Empty;

        /// <summary>
        /// JSON に無い項目が null にならないよう、読み込みの前に既定値を入れます。
        /// </summary>
        [OnDeserializing]
        private void OnDeserializing(StreamingContext context)
        {
            // The chained assignment gives all these strings the same empty value. Check is not
            // reset because a bool field that has not been set is already false.
            this.Uuid = this.Folder = this.Type = this.Title = this.Comment = string.Empty;
            this.Datetime = this.Date = this.Time = this.GroupPath = string.Empty;
            // Each list gets its own new instance, so these headers never share an empty list.
            this.Model = new List<string>();
            this.Serial = new List<string>();
            this.Instrument = new List<string>();
            this.Tag = new List<string>();
            this.Additional = new List<string>();
            this.CoFolders = new List<string>();
            this.Gps = new List<string>();
        }
    }
}
