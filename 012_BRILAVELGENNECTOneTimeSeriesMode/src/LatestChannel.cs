/*
 * Holds the latest display settings for each channel in InfoMap and keeps them in a temp store, a
 * memory-mapped file or a JSON file through CommonUtility. Both loaders replace a null result with
 * an instance holding an empty map, so callers get an object instead of null. The save methods
 * report success as a bool. ChannelInfo's deserializing hook resets defaults first, so members
 * missing from the stored data keep those defaults.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    [DataContract]
    public class LatestChannel
    {
        /// <summary>
        /// 最新チャンネル情報
        /// </summary>
        [DisplayName("InfoMap")]
        [DataMember(Order = 0, Name = "info_map")]
        public Dictionary<string, ChannelInfo> InfoMap { get; set; }

        /// <summary>
        /// One channel's entry in InfoMap, serialized under snake_case names with DisplayName
        /// labels for property display.
        /// </summary>
        [DataContract]
        public class ChannelInfo
        {
            /// <summary>
            /// 記録計形名
            /// </summary>
            [DisplayName("Model No.")]
            [DataMember(Order = 0, Name = "model")]
            public string Model { get; set; }

            /// <summary>
            /// シリアル番号
            /// </summary>
            [DisplayName("Serial No.")]
            [DataMember(Order = 1, Name = "serial")]
            public string Serial { get; set; }

            /// <summary>
            /// ソフト側で定義している計測信号のID 名称
            /// </summary>
            [DisplayName("ID Name")]
            [DataMember(Order = 2, Name = "id_name")]
            public string IdName { get; set; }

            /// <summary>
            /// チャンネルカラー（RGB を16 進数表記）
            /// </summary> 
            [DisplayName("Color")]
            [TypeConverter(typeof(ProperteisTypeConverter.ColorConverter))]
            [DataMember(Order = 3, Name = "color")]
            public string Color { get; set; }

            /// <summary>
            /// 選択フラグ
            /// </summary>
            [DisplayName("Selected")]
            [DataMember(Order = 4, Name = "selected")]
            public bool Selected { get; set; }

            /// <summary>
            /// 表示フラグ
            /// </summary>
            [DisplayName("Visible")]
            [DataMember(Order = 5, Name = "visible")]
            public bool Visible { get; set; }

            /// <summary>
            /// チャンネル独自の名称
            /// </summary>
            [DisplayName("Name")]
            [DataMember(Order = 6, Name = "display_name")]
            public string DisplayName { get; set; }

            /// <summary>
            /// 計測値を描画するときの10 のべき乗の値
            /// </summary>
            [DisplayName("Resolution")]
            [DataMember(Order = 7, Name = "resolution")]
            public int Resolution { get; set; }

            /// <summary>
            /// 計測値を描画するときの小数点以下の有効桁数
            /// </summary>
            [DisplayName("DecimalPlaceNumber")]
            [DataMember(Order = 8, Name = "decimal_place_number")]
            public int DecimalPlaceNumber { get; set; }

            /// <summary>
            /// 表示幅フラグ
            /// </summary>
            [DisplayName("DisplayType")]
            [DataMember(Order = 9, Name = "display_type")]
            public int DisplayType { get; set; }

            /// <summary>
            /// WT1801単位
            /// </summary>
            [DisplayName("AuxUnit")]
            [DataMember(Order = 10, Name = "aux_unit")]
            public string AuxUnit { get; set; }

            //******************************************************//
            public ChannelInfo()
            {
                Init();
            }

            //******************************************************//
            [OnDeserializing]
            internal void OnDeserializing(StreamingContext sc)
            {
                // DataContract deserialization skips the constructor, so this hook applies the
                // same defaults before stored values overwrite them.
                Init();
            }

            //******************************************************//
            private void Init()
            {
                Model = string.Empty;
                Serial = string.Empty;
                IdName = string.Empty;
                // Six hex digits of RGB, per the property's own doc comment. "000000" is black.
                Color = "000000";
                Selected = false;
                Visible = false;
                DisplayName = string.Empty;
                // Per the doc comments, values are drawn scaled by 10 to the power -6, with 4
                // decimal places.
                Resolution = -6;
                DecimalPlaceNumber = 4;
                DisplayType = 0;
                AuxUnit = string.Empty;
            }
        }

        //******************************************************//
        /// <summary>
        /// ファイルから最新のチャンネル情報を読み込み、返す
        /// </summary>
        public static LatestChannel LoadFromTmp(string uuidName)
        {
            //ファイルを読み込み、即時で最新のチャンネル情報を返す
            var result_data = CommonUtility.LoadFromTmp<LatestChannel>(uuidName);
            // Any null from the loader, for a missing or unreadable store, becomes an empty map so
            // the caller can enumerate InfoMap at once.
            if (result_data == null)
            {
                //エラー時は空で返す
                result_data = new LatestChannel()
                {
                    InfoMap = new Dictionary<string, LatestChannel.ChannelInfo>(),
                };
            }

            return result_data;
        }

        public static LatestChannel LoadFromMmf(string mmfName)
        {
            //ファイルを読み込み、即時で最新のチャンネル情報を返す
            var result_data = CommonUtility.LoadFromMmf<LatestChannel>(mmfName);
            // Same fallback as LoadFromTmp, but for the memory-mapped store named by mmfName.
            if (result_data == null)
            {
                //エラー時は空で返す
                result_data = new LatestChannel()
                {
                    InfoMap = new Dictionary<string, LatestChannel.ChannelInfo>(),
                };
            }

            return result_data;
        }

        //******************************************************//
        public bool SaveToTmp(string uuidName)
        {
            // Returns whatever CommonUtility reports, so failure is signalled by false, not by an
            // exception from this method.
            return CommonUtility.SaveToTmp<LatestChannel>(uuidName, this);
        }

        //******************************************************//
        public bool SaveToMmf(string mmfName)
        {
            // Writes this instance to the memory-mapped store named by mmfName, with the same bool
            // result.
            return CommonUtility.SaveToMmf<LatestChannel>(mmfName, this);
        }

        //******************************************************//
        public bool SaveToFile(string fileName)
        {
            try
            {
                // Creates the target folder when it is missing, so a file can be written into a
                // new nested path.
                string outdir = Path.GetDirectoryName(fileName);
                if (!Directory.Exists(outdir)) Directory.CreateDirectory(outdir);
                CommonUtility.SaveJsonToFile<LatestChannel>(this, fileName);
            }
            catch (Exception)
            {
                // Any exception, from the path, the folder creation or the JSON write, is turned
                // into false and discarded.
                return false;
            }

            return true;
        }
    }
}
