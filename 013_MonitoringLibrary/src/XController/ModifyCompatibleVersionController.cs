/*
 * Builds the data behind a compatibility version table. For each instrument model and function
 * type in a FunctionCompatibleVersionDefine, it makes one row saying whether the function applies
 * to that model and which version string it needs. The constructor keeps a factory default define
 * and a current define, then fills the sorted model list and the row list from the current one.
 * UpdateView shows one model's rows, UpdateModels writes an edited version into a model's rows,
 * and UpdateDefine copies the rows back into CurrentCompatibleVersion or replaces it with a fresh
 * factory define. GetFunctionName turns function types into Japanese display labels.
 */
using System;
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.Common.Model;

namespace MonitoringLibrary.XController
{
    /// <summary>
    /// 互換性定義チェック画面コントローラ
    /// </summary>
    public class ModifyCompatibleVersionController
    {
        /// <summary>
        /// 互換機能と機能名の対応表
        /// </summary>
        public static Dictionary<FunctionalityType, string> gFunctionNameDict = new Dictionary<FunctionalityType, string>()
        {
            { FunctionalityType.Logging, "ロギング"},
            { FunctionalityType.Dashboard, "ダッシュボード"},
            { FunctionalityType.AutomaticFileConversion, "ファイル転送（自動）" },
            { FunctionalityType.ManualFileGet, "ファイル取得（手動）" },

            { FunctionalityType.RemoteControl, "遠隔操作"},
        };

        #region FunctionCompatibleVersionDefineの拡張メソッド

        /// <summary>
        /// 指定された機能タイプのファンクション名を取得する
        /// </summary>
        /// <param name="funcType"></param>
        /// <returns></returns>
        public static string GetFunctionName(FunctionalityType funcType)
        {
            // Types with no dictionary entry fall back to the enum member name, so every type gets
            // a label.
            if (ModifyCompatibleVersionController.gFunctionNameDict.ContainsKey(funcType))
            {
                return ModifyCompatibleVersionController.gFunctionNameDict[funcType];
            }

            return funcType.ToString();
        }

        #endregion

        /// <summary>
        /// バージョン比較テーブルで使用する1行分のモデルクラス
        /// </summary>
        public class CompatibleVersionModel
        {
            /// <summary>
            /// 機種名
            /// </summary>
            public string Model { get; set; }

            /// <summary>
            /// 機能タイプ
            /// </summary>
            public FunctionalityType FunctionType { get; set; }

            /// <summary>
            /// 比較対象かどうか
            /// </summary>
            public bool IsFunctionCompatible { get; set; }

            /// <summary>
            /// バージョン文字列
            /// </summary>
            public string VersionStr { get; set; }

            /// <summary>
            /// バージョン未設定かどうかの判定
            /// </summary>
            /// <returns>true:バージョン未設定。false:バージョン設定済み。</returns>
            public bool IsVersionNone()
            {
                // A row counts as unset when the function doesn't apply to the model, when the
                // version is null or empty, or when it holds the VERSION_NONE placeholder. Rows
                // that InitializeModels builds for functions that don't apply meet the first and
                // last condition at once.
                if (!IsFunctionCompatible || String.IsNullOrEmpty(VersionStr) || VersionStr == VERSION_NONE)
                {
                    return true;
                }

                return false;
            }

            /// <summary>
            /// This placeholder is stored in VersionStr for rows whose function doesn't apply to
            /// the model.
            /// </summary>
            public const string VERSION_NONE = "----";
        }

        /// <summary>
        /// 機種リスト
        /// </summary>
        public List<string> Models { get; private set; }

        /// <summary>
        /// バージョン比較テーブル相当のリスト（表示）
        /// </summary>
        public List<CompatibleVersionModel> CompatibleVersionView { get; private set; }

        /// <summary>
        /// バージョン比較テーブル相当のリスト
        /// </summary>
        public List<CompatibleVersionModel> CompatibleVersionModels { get; private set; }

        /// <summary>
        /// 工場出荷設定（バージョン未設定を含む）
        /// </summary>
        public FunctionCompatibleVersionDefine DefaultCompatibleVersion { get; private set; }

        /// <summary>
        /// 現在の設定（利用者が設定したバージョン）
        /// </summary>
        public FunctionCompatibleVersionDefine CurrentCompatibleVersion { get; private set; }


        /// <summary>
        /// 初期化
        /// </summary>
        /// <param name="currentCompatibleVersionDefine">現在の設定</param>
        public ModifyCompatibleVersionController(FunctionCompatibleVersionDefine currentCompatibleVersionDefine)
        {
            // The three lists are created inside InitializeData before the rows are built, so they
            // are non-null once construction ends.
            InitializeData(currentCompatibleVersionDefine);
        }

        /// <summary>
        /// モデルリストや比較テーブルを生成する
        /// </summary>
        /// <param name="define">設定</param>
        public void InitializeModels(FunctionCompatibleVersionDefine define)
        {
            // A null or empty define returns before anything is cleared, so Models and
            // CompatibleVersionModels keep their old contents; both lists must already exist,
            // which InitializeData ensures.
            if(define is null || define.FunctionMap is null || define.FunctionMap.Count == 0)
            {
                return;
            }

            // The first pass only collects the distinct model keys across all function maps; the
            // HashSet drops a model listed under several functions.
            HashSet<string> tmpModelSet = new HashSet<string>();

            foreach(KeyValuePair<FunctionalityType, FunctionCompatibleVersionDefine.InstrumentCompatibleVersionVersionMap> kvp in define.FunctionMap)
            {
                FunctionalityType functionType = kvp.Key;

                foreach( KeyValuePair<string, FunctionCompatibleVersionDefine.InstrumentCompatibleVersionVersionMap.CompatibleVersion> kvb in kvp.Value.InstrumentCompatibleVersionMap)
                {
                    string model = kvb.Key;
                    string brilavelVersion = kvb.Value.GetBrilavelVersionStr();

                    tmpModelSet.Add(model);
                }

            }

            //機種リストを更新する
            Models.Clear();
            // Sorted with the default string comparer, so the rows below come out grouped by model
            // in this order.
            Models.AddRange(tmpModelSet);
            Models.Sort();

            //比較テーブル相当のリストを更新する
            CompatibleVersionModels.Clear();

            // The second pass builds a full model-by-function grid, one row per model and function
            // type, including functions that don't list the model. Example: models A and B, with
            // Logging listing only A and Dashboard listing both, give four rows, and the row for B
            // under Logging is marked not compatible with VERSION_NONE.
            foreach(string model in Models)
            {
                foreach (KeyValuePair<FunctionalityType, FunctionCompatibleVersionDefine.InstrumentCompatibleVersionVersionMap> kvp in define.FunctionMap)
                {
                    FunctionalityType functionType = kvp.Key;
                    FunctionCompatibleVersionDefine.InstrumentCompatibleVersionVersionMap versionMap = kvp.Value;

                    CompatibleVersionModel compatibleVersionModel = new CompatibleVersionModel();
                    //機能が必要ないものはスキップ
                    if (functionType == FunctionalityType.Logger ||
                        functionType == FunctionalityType.MapEditor ||
                        functionType == FunctionalityType.Monitoring)
                    {
                        // Logger, MapEditor and Monitoring never get rows, though their models
                        // still appear in Models from the first pass.
                        continue;
                    }

                    compatibleVersionModel.Model = model;
                    compatibleVersionModel.FunctionType = functionType;

                    // Having the model key in this function's map is what marks the function as
                    // applying to the model.
                    if (versionMap.InstrumentCompatibleVersionMap.ContainsKey(model))
                    {
                        compatibleVersionModel.IsFunctionCompatible = true;
                        compatibleVersionModel.VersionStr = versionMap.InstrumentCompatibleVersionMap[model].GetBrilavelVersionStr();
                    }
                    else
                    {
                        compatibleVersionModel.IsFunctionCompatible = false;
                        compatibleVersionModel.VersionStr = CompatibleVersionModel.VERSION_NONE;
                    }

                    CompatibleVersionModels.Add(compatibleVersionModel);
                }
            }
        }

        /// <summary>
        /// 表示を更新する
        /// </summary>
        public void UpdateView(string model)
        {
            // The shown list is rebuilt from scratch. It holds the same row objects as
            // CompatibleVersionModels, so edits made through the view list change the model list
            // too.
            CompatibleVersionView.Clear();
            foreach(CompatibleVersionModel compatibleVersionModel in CompatibleVersionModels)
            {
                if (compatibleVersionModel.Model != model)
                {
                    continue;
                }

                CompatibleVersionView.Add(compatibleVersionModel);
            }
        }

        /// <summary>
        /// 比較テーブル相当のリストを更新する
        /// </summary>
        public void UpdateModels(string model, string versionStr)
        {
            //更新先のリストがない場合は更新しない
            if(CompatibleVersionModels is null || CompatibleVersionModels.Count == 0)
            {
                return;
            }

            //バージョンを更新する
            foreach(CompatibleVersionModel compatibleVersionModel in CompatibleVersionModels)
            {
                //対象機種ではない場合は更新しない
                if (model != compatibleVersionModel.Model)
                {
                    continue;
                }

                //比較対象ではない場合は更新しない
                if (compatibleVersionModel.IsFunctionCompatible == false)
                {
                    continue;
                }

                // One version string goes into every applicable row of the model, so all its
                // functions share it after this call; rows that don't apply keep their existing
                // string. Example: for model A with Logging applicable and RemoteControl not, only
                // the Logging row changes.
                compatibleVersionModel.VersionStr = versionStr;
            }
        }


        /// <summary>
        /// 比較定義を更新する
        /// </summary>
        /// <param name="models">反映に使用するリスト</param>
        /// <param name="getDefault">デフォルト値取得判定</param>
        public void UpdateDefine(List<CompatibleVersionModel> models, bool getDefault = false)
        {
            //デフォルトの値で上書きする場合は、デフォルト値
            if (getDefault == true)
            {
                // A fresh copy of the factory define, so later edits to CurrentCompatibleVersion
                // leave DefaultCompatibleVersion as it is.
                CurrentCompatibleVersion = FunctionCompatibleVersionDefine.GetDefine(true);

                // In this mode the method returns without reading models, so the passed list is
                // ignored.
                return;
            }

            //引数がない場合は更新しない
            if(models is null || models.Count == 0)
            {
                return;
            }

            foreach(CompatibleVersionModel compatibleVersionModel in models)
            {
                FunctionalityType functionType = compatibleVersionModel.FunctionType;
                string model = compatibleVersionModel.Model;

                //機能タイプがない場合は定義しない
                if(CurrentCompatibleVersion.FunctionMap.ContainsKey(functionType) == false)
                {
                    continue;
                }

                //機種がない場合は定義しない
                if(CurrentCompatibleVersion.FunctionMap[functionType].InstrumentCompatibleVersionMap.ContainsKey(model) == false)
                {
                    continue;
                }

                //非対象機種の場合は更新しない
                if(compatibleVersionModel.IsFunctionCompatible == false)
                {
                    continue;
                }

                // Each applicable row replaces the whole entry with one built from its version
                // string. Entries are only replaced, never added, because rows for absent function
                // types or models were skipped above.
                CurrentCompatibleVersion.FunctionMap[functionType].InstrumentCompatibleVersionMap[model] = new FunctionCompatibleVersionDefine.InstrumentCompatibleVersionVersionMap.CompatibleVersion(compatibleVersionModel.VersionStr);
            }
        }

        /// <summary>
        /// 機種リスト、比較テーブルなどの必要データの初期化
        /// </summary>
        private void InitializeData(FunctionCompatibleVersionDefine currentCompatibleVersionDefine)
        {
            CompatibleVersionModels = new List<CompatibleVersionModel>();
            DefaultCompatibleVersion = FunctionCompatibleVersionDefine.GetDefine(true);
            // A null argument falls back to GetDefine(false). Otherwise the passed object itself
            // becomes the current define, so UpdateDefine changes its maps in place.
            CurrentCompatibleVersion = currentCompatibleVersionDefine is null ? FunctionCompatibleVersionDefine.GetDefine(false) : currentCompatibleVersionDefine;

            CompatibleVersionModels = new List<CompatibleVersionModel>();
            CompatibleVersionView = new List<CompatibleVersionModel>();
            Models = new List<string>();

            // Rows are built from the current define, not the factory default, so the table opens
            // with the user's versions.
            InitializeModels(CurrentCompatibleVersion);
        }
    }
}
