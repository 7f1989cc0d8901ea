/*
 * Imports LR5000 .hrp2 files for the host as an MEF IPImport plugin advertised for the LAN and USB
 * interfaces. Only the file-based RunImport parses anything. It checks the paths, the extension
 * and a companion data folder, then asks the shared parser Factory for a CommonHeader and returns
 * it as a one-element list. The folder and interface entry points return 0 without parsing.
 * Exceptions during import become an error message instead of being rethrown.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.IO;
using System.Text.RegularExpressions;
using PluginContract;
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.Common.Model.FileParser;

namespace PLR5000Series
{
    /// <summary>
    /// Plugin Import：LR5000Series
    /// </summary>
    [
        InheritedExport(typeof(IPImport)),
        ExportMetadata("Type", "import"),
        ExportMetadata("Name", "LR5000Series"),
        ExportMetadata("Extensions", ".hrp2", IsMultiple = true),
        ExportMetadata("DvInterfaces", EPluginInterface.LAN | EPluginInterface.USB, IsMultiple = true)
    ]
    public class PImportLR5000Series : IPImport
    {
        #region IPImport メンバ
        private bool mValid = true;
        /// <summary>
        /// Starts empty; the host may replace the whole dictionary through the setter.
        /// </summary>
        private Dictionary<EPluginInterface, List<InterfaceInfoBase>> mInterfaceDevice = new Dictionary<EPluginInterface, List<InterfaceInfoBase>>();

        public bool Valid
        {
            get { return mValid; }
            set { mValid = value; }
        }

        public Dictionary<EPluginInterface, List<InterfaceInfoBase>> InterfaceDevice
        {
            get { return mInterfaceDevice; }        //Interface版
            set { mInterfaceDevice = value; }       //Interface版
        }

        /// <summary>
        /// 独自インポート処理
        /// </summary>
        /// <param name="_file_path">ファイルパス</param>
        /// <param name="_data_store">データストアフォルダ</param>
        /// <param name="_common_opt">共通オプション</param>
        /// <param name="_common_header_list">解析結果</param>
        /// <param name="_message_list">プラグインのメッセージ</param>
        /// <returns>
        /// 0：処理続行－現在処理中のファイルをスキップして続行
        /// 1：処理成功－解析結果あり
        /// -1：処理失敗－現在処理中のファイルを異常として、次のファイルからリトライ
        /// -2：処理中止－次のファイルは処理せずメインに戻る
        /// </returns>
        public int RunImport(string _file_path, string _data_store, PCommonOpt _common_opt, out List<CommonHeader> _common_header_list, out List<PMessagePlugin> _message_list)
        {
            // Every early return below leaves result at 0, which the host reads as "skip this file
            // and continue"; this method never returns -1 or -2.
            int result = 0;

            // 解析データリストを初期化
            _common_header_list = new List<CommonHeader>();

            // プラグインメッセージリストを初期化
            _message_list = new List<PMessagePlugin>();

            #region import

            try
            {
                // ファイル、格納先が無効の場合。
                if (string.IsNullOrEmpty(_file_path) || !File.Exists(_file_path) || !Directory.Exists(_data_store))
                {
                    return result;
                }
                // 拡張子が当該プラグインに対応しているか判定
                if (!Regex.IsMatch(Path.GetExtension(_file_path), @"^.hrp2$", RegexOptions.IgnoreCase))
                {
                    return result;
                }

                // データファイルを検索する
                if (!Directory.Exists(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(_file_path), System.IO.Path.GetFileNameWithoutExtension(_file_path))))
                {
                    return result;
                }

                // 解析処理
                CommonHeader cmh = Factory.createParser(_file_path, "000000000", "LR5000", true).Parse();
                // A parse whose Type is UNKNOWN, in any letter case, counts as unrecognised and is
                // skipped like an invalid file.
                if (cmh.Type.ToUpperInvariant() == "UNKNOWN")
                {
                    return result;
                }

                // 解析結果リストを返却~
                _common_header_list.Add(cmh);
                result = 1;
            }
            catch (Exception e)
            {
                result = 0;   // 解析失敗
                // The message text comes from the exception and names the plugin as its source;
                // any partial result is dropped.
                PMessagePlugin message = new PMessagePlugin(EPMessageType.Error, "PLR5000Series", e.Message, null);
                _message_list.Add(message);
                return result;
            }
            #endregion

            return result;
        }

        public int RunImportFolder(string _folder_path, string _data_store, PCommonOpt _common_opt, out List<CommonHeader> _common_header_list, out List<PMessagePlugin> _message_list)
        {
            // Both outputs are null here, unlike the other entry points, so callers must check
            // them before iterating.
            _common_header_list = null;
            _message_list = null;
            return 0;
        }

        /// <summary>
        /// Returns 0 with an empty list whatever interface or object is passed.
        /// </summary>
        public int RunImport(EPluginInterface _comm_interface, object _comm_obj, string _data_store, PCommonOpt _common_opt, out List<CommonHeader> _common_header_list)
        {
            // 解析データリストを初期化
            _common_header_list = new List<CommonHeader>();

            return 0;
        }

        #endregion
    }
}
