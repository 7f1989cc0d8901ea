/*
 * Sorts plugin names into categories by name pattern and answers which data group or file group a
 * name belongs to. AddPlugin places each name in exactly one of Pdf, Image or Data, and also in
 * All. For Data plugins it adds their extra names to Specific. The lookups test categories in a
 * fixed order, so a name present in several lists gets the first match. Clear empties the lists
 * but keeps every key.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using BRILAVEL.GENNECT.One.Common.Utilities;


namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// プラグイン情報を管理します。
    /// </summary>
    public class PluginRepository
    {
        #region 型(列挙型, 構造体, クラス, デリゲート)定義

        /// <summary>
        /// プラグインの種類分類です。
        /// </summary>
        public enum PluginCategory
        {
            /// <summary>
            /// データファイル変換
            /// </summary>
            Data,
            /// <summary>
            /// 画像ファイル変換
            /// </summary>
            Image,
            /// <summary>
            /// PDFファイル変換
            /// </summary>
            Pdf,
            /// <summary>
            /// Specific
            /// </summary>
            Specific,
            /// <summary>
            /// 全機種
            /// </summary>
            All
        }

        #endregion


        #region メンバ(フィールド, プロパティ)

        public static readonly List<string> PLUGIN_SPECIFIC_DATA_TYPE_LIST = new List<string> { "battery_thresh" };

        /// <summary>
        /// プラグインのカテゴリ（種類）とプラグイン名のリストを対応付けた辞書型のデータです。
        /// </summary>
        private Dictionary<PluginCategory, List<string>> mCategoryNamesDict = new Dictionary<PluginCategory, List<string>>()
        {
            {PluginCategory.Data, new List<string>()},
            {PluginCategory.Image, new List<string>()},
            {PluginCategory.Pdf, new List<string>()},
            {PluginCategory.Specific, new List<string>()},
            {PluginCategory.All, new List<string>()}
        };


        #endregion


        /// <summary>
        /// コンストラクタです
        /// </summary>
        public PluginRepository()
        {
            // Every category key is always present, so the indexers in Clear, AddPlugin and the
            // lookups never miss.
            this.mCategoryNamesDict = new Dictionary<PluginCategory, List<string>>()
            {
                {PluginCategory.Data, new List<string>() },
                {PluginCategory.Image, new List<string>()},
                {PluginCategory.Pdf, new List<string>() },
                {PluginCategory.Specific, new List<string>() },
                {PluginCategory.All, new List<string>()}
            };
        }


        #region メソッド

        /// <summary>
        /// 管理対象のデータを全て削除します。
        /// </summary>
        public void Clear()
        {
            // The lists are emptied in place; the keys stay.
            this.mCategoryNamesDict[PluginCategory.Data].Clear();
            this.mCategoryNamesDict[PluginCategory.Image].Clear();
            this.mCategoryNamesDict[PluginCategory.Pdf].Clear();
            this.mCategoryNamesDict[PluginCategory.Specific].Clear();
            this.mCategoryNamesDict[PluginCategory.All].Clear();
        }


        /// <summary>
        /// 引数に指定したプラグイン名を追加します。
        /// </summary>
        /// <param name="pluginName">登録対象のプラグイン名</param>
        /// <param name="pluginSpecificNames">プラグイン名に属する拡張データ名のリスト</param>
        public void AddPlugin(string pluginName, List<string> pluginSpecificNames = null)
        {
            // A null specific-name list becomes empty before the name is checked.
            pluginSpecificNames = pluginSpecificNames ?? new List<string>();
            // A null or empty name is ignored entirely, and nothing is added, not even to All.
            if (string.IsNullOrEmpty(pluginName)) return;

            // The match is exact and case-sensitive, so "PDF" goes to Data.
            if (pluginName.Equals("pdf"))
            {
                this.mCategoryNamesDict[PluginCategory.Pdf].Add(pluginName);
            }
            else if (pluginName.EndsWith("_img"))
            {
                // A name like "foo_img" is an image plugin. Any specific names passed with it are
                // dropped, because only the Data branch stores them.
                this.mCategoryNamesDict[PluginCategory.Image].Add(pluginName);
            }
            else
            {
                this.mCategoryNamesDict[PluginCategory.Data].Add(pluginName);
                // Duplicates are not checked, so adding the same plugin twice lists it twice.
                if (pluginSpecificNames.Count > 0)
                {
                    foreach (var item in pluginSpecificNames)
                    {
                        this.mCategoryNamesDict[PluginCategory.Specific].Add(item);
                    }
                }
            }
            // Every non-empty name reaches All, whatever its category.
            this.mCategoryNamesDict[PluginCategory.All].Add(pluginName);
        }

        /// <summary>
        /// 引数で指定したプラグイン名が属するデータグループを取得します。
        /// </summary>
        /// <param name="pluginName">データグループ取得対象のプラグイン名</param>
        /// <returns>プラグイン名が属するデータグループ</returns>
        public EDataGroupDB GetDataGroup(string pluginName)
        {
            EDataGroupDB result = EDataGroupDB.Unknown;

            if (string.IsNullOrEmpty(pluginName))
            {
                result = EDataGroupDB.Unknown;
            }
            else if (this.mCategoryNamesDict[PluginCategory.Image].Contains(pluginName))
            {
                // Image plugins map to the Data data group.
                result = EDataGroupDB.Data;
            }
            else if (this.mCategoryNamesDict[PluginCategory.Pdf].Contains(pluginName))
            {
                result = EDataGroupDB.PDF;
            }
            else if (this.mCategoryNamesDict[PluginCategory.Data].Contains(pluginName))
            {
                result = EDataGroupDB.Data;
            }
            else if (this.mCategoryNamesDict[PluginCategory.Specific].Contains(pluginName))
            {
                // Specific is tested last, so a specific name that equals a Data plugin name
                // returns Data.
                result = EDataGroupDB.PluginSpecific;
            }
            else
            {
                result = EDataGroupDB.Unknown;
            }
            return result;
        }

        /// <summary>
        /// 引数で指定したプラグイン名が属するデータグループを取得します。
        /// </summary>
        /// <param name="pluginName">データグループ取得対象のプラグイン名</param>
        /// <returns>プラグイン名が属するデータグループ</returns>
        public EFileGroup GetFileGroup(string pluginName)
        {
            EFileGroup result = EFileGroup.Unknown;

            if (string.IsNullOrEmpty(pluginName))
            {
                result = EFileGroup.Unknown;
            }
            //順番が重要である
            else if (this.mCategoryNamesDict[PluginCategory.Image].Contains(pluginName))
            {
                // GetFileGroup differs from GetDataGroup only here: image plugins map to Image.
                result = EFileGroup.Image;
            }
            else if (this.mCategoryNamesDict[PluginCategory.Pdf].Contains(pluginName))
            {
                result = EFileGroup.PDF;
            }
            //順番が重要である
            else if (this.mCategoryNamesDict[PluginCategory.Data].Contains(pluginName))
            {
                result = EFileGroup.Data;
            }
            else if (this.mCategoryNamesDict[PluginCategory.Specific].Contains(pluginName))
            {
                // As in GetDataGroup, Specific only wins when the name is in none of the earlier
                // lists.
                result = EFileGroup.PluginSpecific;
            }
            else
            {
                result = EFileGroup.Unknown;
            }
            return result;
        }

        #endregion
    }
}
