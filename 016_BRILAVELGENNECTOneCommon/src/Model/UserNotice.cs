/*
 * Represents a notice with a confirmed flag, a list of languages, publish-date text and content
 * lines. The same defaults are set by the property initializers, the constructor and the
 * OnDeserializing hook. Data-contract deserialization skips constructors, so the hook is what
 * gives absent members defaults instead of null.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// お知らせを表現するクラスです。
    /// </summary>
    [DataContract]
    public class UserNotice
    {
        #region メンバ(フィールド/プロパティ)

        #region プロパティ

        /// <summary>
        /// 確認済みかどうかのフラグを取得/設定します。
        /// </summary>
        [DataMember(Order = 0)]
        public bool IsConfirmed { get; set; }


        /// <summary>
        /// 公開言語のリストを取得/設定します。
        /// </summary>
        [DataMember(Order = 1)]
        public List<string> Langs { get; set; } = new List<string> { "en", "ja" };


        /// <summary>
        /// 公開日時（yyyy-MM-dd HH:mm:ss）を取得/設定します。
        /// </summary>
        [DataMember(Order = 2)]
        public string PublishDate { get; set; } = new DateTime(1, 1, 1, 0, 0, 0).ToString("yyyy-MM-dd HH:mm:ss");


        /// <summary>
        /// お知らせの内容のリストを取得/設定します。
        /// </summary>
        [DataMember(Order = 3)]
        public List<string> Contents { get; set; } = new List<string>();

        #endregion

        #endregion


        #region コンストラクタ/デストラクタ

        /// <summary>
        /// コンストラクタです。
        /// </summary>
        public UserNotice()
        {
            // Init repeats the property initializers, keeping the constructed defaults in one
            // place.
            Init();
        }

        #endregion


        #region メソッド

        /// <summary>
        /// デシリアライズ前処理です。
        /// DataContractJsonSerializer による null のデシリアライズを empty (Count: 0) に変更します。
        /// </summary>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext context)
        {
            // Runs before member values are read. Members present in the data then overwrite these
            // defaults, and absent ones keep them.
            Init();
        }

        /// <summary>
        /// メンバを初期化します。
        /// </summary>
        private void Init()
        {
            IsConfirmed = false;
            Langs = new List<string> { "en", "ja" };
            // Formats the minimum DateTime, giving "0001-01-01 00:00:00".
            PublishDate = new DateTime(1, 1, 1, 0, 0, 0).ToString("yyyy-MM-dd HH:mm:ss");
            // A new empty list per instance, so notices never share one contents list.
            Contents = new List<string>();
        }

        #endregion
    }
}
