/*
 * Starts an external viewer program for time-series data chosen from a header file. RunViewer
 * loads all headers, then GetCommonHedersByMode splits them into an import set and a viewer set.
 * For some device types, that choice opens the device's recording file and checks its binary
 * header. GetMmfCommonHeaders saves each set to temporary storage under fresh GUID keys. The
 * executable is then launched once for the whole import set and once per viewer header, each time
 * with the key and context passed as quoted Name::value arguments. Any exception during this is
 * shown in a message box instead of being thrown.
 */
using System;
using System.ComponentModel.Composition;
using System.Collections.Generic;

using PluginContract;

using BRILAVEL.GENNECT.One.Common;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Model;
using System.Diagnostics;
using System.Windows.Forms;
using System.IO;
using System.Linq;
using System.Text;

namespace PTimeSeries
{
    [InheritedExport(typeof(IPViewer))]
    [ExportMetadata("Type", "viewer")]
    [ExportMetadata("Name", "TimeSeries")]
    [ExportMetadata("ExecutableType", EExecutableType.EXE)]
    [ExportMetadata("Executable", "BRILAVEL.GENNECT.One.TimeSeries.exe")]
    [ExportMetadata("InstallName", "")]
    [ExportMetadata("MinExecutableVersion", "0.0.0.0",
        IsMultiple = true)]
    [ExportMetadata("MinExecutableVersionGENNECT", "3.1.0.1",
     IsMultiple = true)]
    [ExportMetadata("ExecutableID", "6999B511-3868－483D－B002－BBE38C27ED4B")]
    [ExportMetadata("Support", "TimeSeries",
            IsMultiple = true)]
    [ExportMetadata("Support", "Logger",
        IsMultiple = true)]
    [ExportMetadata("Support", "PowerLogger",
        IsMultiple = true)]
    [ExportMetadata("Support", "LR5000Series",
        IsMultiple = true)]
    [ExportMetadata("Support", "PowerAnalyzer",
        IsMultiple = true)]
    public class PViewerTimeSeries : IPViewer
    {
        private bool mValid = true;

        /// <summary>
        /// Both sets are built from the same header list, and a header lands in at most one of
        /// them, because the time-series type goes only to VIEWER and every other type only to
        /// IMPORT.
        /// </summary>
        public void RunViewer(string _file_common_header, string _data_store, string _exe_path, 
            PCommonOpt _common_opt)
        {
            try
            {
                string GennectRootDir = _data_store;
                string ExePath = _exe_path;
                List<CommonHeader> commonHeaders = new List<CommonHeader>(); ;
                // Fills the list from the header file; the empty list created on the line above is
                // replaced by this out argument.
                CommonHeaderUtility.GetHeader(_file_common_header, out commonHeaders);
                List<CommonHeader> importCommonHeaders = GetCommonHedersByMode(commonHeaders, "IMPORT");
                List<CommonHeader> viewCommonHeaders = GetCommonHedersByMode(commonHeaders, "VIEWER");

                if (importCommonHeaders.Count > 0)
                {
                    // Import mode sends every import header in one launch, so GetMmfCommonHeaders
                    // returns a single key and only index 0 is used.
                    var Mode = string.Format("Mode::{0}", "Import");
                    var ParamGennectRootDir = string.Format("GennectRootDir::{0}", GennectRootDir);
                    // The value under the GennectGuid name is the current process id, not a GUID.
                    var ParamGennectGuid = string.Format("GennectGuid::{0}", Process.GetCurrentProcess().Id);
                    var ParamLang = string.Format("UiLanguage::{0}",  _common_opt.Lang);
                    var ListTMPFileName = GetMmfCommonHeaders("Import", importCommonHeaders);
                    var GennectHeaderMmf = string.Format("GennectHeaderMmf::{0}", ListTMPFileName[0]);

                    // Each argument is wrapped in double quotes so a root directory containing
                    // spaces stays a single argument.
                    string param = string.Format("\"{0}\" \"{1}\" \"{2}\" \"{3}\" \"{4}\"",
                            Mode, GennectHeaderMmf, ParamGennectRootDir, ParamGennectGuid, ParamLang);


                    Process.Start(ExePath, param);
                }

                if (viewCommonHeaders.Count > 0)
                {
                    var Mode = string.Format("Mode::{0}", "Viewer");
                    var ParamGennectRootDir = string.Format("GennectRootDir::{0}", GennectRootDir);
                    var ParamGennectGuid = string.Format("GennectGuid::{0}", Process.GetCurrentProcess().Id);
                    var ParamLang = string.Format("UiLanguage::{0}", _common_opt.Lang);
                    List<string> ListTMPFileName = GetMmfCommonHeaders("Viewer", viewCommonHeaders);

                    // One process per viewer header: three time-series headers mean three saved
                    // keys and three separate launches with the same mode, root, id and language.
                    foreach (var TMPFileName in ListTMPFileName)
                    {
                        var GennectHeaderMmf = string.Format("GennectHeaderMmf::{0}", TMPFileName);

                        string param = string.Format("\"{0}\" \"{1}\" \"{2}\" \"{3}\" \"{4}\"",
                                Mode, GennectHeaderMmf, ParamGennectRootDir, ParamGennectGuid, ParamLang);


                        Process.Start(ExePath, param);
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure at any step shows only the exception text, and launches that already
                // started are not undone.
                MessageBox.Show(ex.Message);
                return;
            }



        }

        public bool Valid
        {
            get
            {
                return this.mValid;
            }

            set
            {
                this.mValid = value;
            }
        }

        
        /// <summary>
        /// TMPに保存したCommonheaderのGUIDリストを返す
        /// (1ファイル1メモリファイル方式に変更したため、TMPに保存するCommonHeaderはファイルごとに生成するようになりました)
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="headers"></param>
        /// <returns></returns>
        private List<string> GetMmfCommonHeaders(string mode, List<CommonHeader> headers)
        {
            // Each key is a new GUID string, so repeated calls never reuse a storage name.
            List<string> keys = new List<string>();
            // The mode is upper-cased, so Import and IMPORT reach the same case; a mode outside
            // the three cases throws InvalidOperationException.
            switch (mode.ToUpperInvariant())
            {
                // All headers are stored together under one key, including the empty case, which
                // still stores an empty list and returns one key.
                case "IMPORT":
                    string key = Guid.NewGuid().ToString();
                    CommonUtility.SaveToTmp(key, headers);
                    keys.Add(key);
                    break;
                // Each header is wrapped in its own one-item list and key, so N headers give N
                // keys in input order.
                case "VIEWER":
                    foreach (CommonHeader h in headers)
                    {
                        key = Guid.NewGuid().ToString();
                        List<CommonHeader> tmpHeaders = new List<CommonHeader>() { h };
                        CommonUtility.SaveToTmp(key, tmpHeaders);
                        keys.Add(key);
                    }
                    break;
                case "LOGGING":
                    foreach (CommonHeader h in headers)
                    {
                        key = Guid.NewGuid().ToString();
                        List<CommonHeader> tmpHeaders = new List<CommonHeader>() { h };
                        CommonUtility.SaveToTmp(key, tmpHeaders);
                        keys.Add(key);
                    }
                    break;
                default:
                    throw new InvalidOperationException();
            }
            return keys;
        }

        /// <summary>
        /// Unlike GetMmfCommonHeaders, the mode here is compared case-sensitively, so only the
        /// exact strings IMPORT and VIEWER select anything.
        /// </summary>
        private List<CommonHeader> GetCommonHedersByMode(List<CommonHeader> headers, string mode)
        {
            List<CommonHeader> ret = new List<CommonHeader>();
            foreach (CommonHeader h in headers)
            {
                // Time-series headers belong to the viewer set only, and are never added in IMPORT
                // mode.
                if (h.Type == "TimeSeries")
                {
                    if (mode == "VIEWER")
                    {
                        ret.Add(h);
                    }
                }
                else
                {
                    // In IMPORT mode, a type not named in the two checks below is dropped.
                    // Example: types TimeSeries, Logger without a readable file, and PowerLogger
                    // give VIEWER = TimeSeries and IMPORT = PowerLogger.
                    if (mode == "IMPORT")
                    {
                        // MM Qシリーズ、パワー小町はmem/recから変換して取り込む
                        if (h.Type == "PowerLogger" || h.Type == "LR5000Series")
                        {
                            ret.Add(h); // mem
                            continue;
                        }

                        // These two types are imported only when their recording file passes the
                        // binary header check.
                        if (h.Type == "Logger" || h.Type == "PowerAnalyzer")
                        {
                            // レコーディングファイル（Bin, Rec）が存在しない場合、常に新形式のmemファイルを取り込む
                            if (IsNewMemHeaderSupported(h))
                            {
                                ret.Add(h); // mem
                            }

                            continue;
                        }
                    }
                }
            }

            return ret;
        }

        /// <summary>
        /// Returns false when the folder is missing, when no file with an accepted extension is
        /// found, or when the first such file fails the header check.
        /// </summary>
        private bool IsNewMemHeaderSupported(CommonHeader commonHeader)
        {
            string memFile = string.Empty;
            string dirName = string.Empty;
            // The folder comes from the header's relative Folder under the common data directory
            // for the Gennect data group.
            dirName = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(EDataGroupDB.Gennect), commonHeader.Folder);

            if (!Directory.Exists(dirName))
            {
                return false;
            }

            // Only files directly in the folder are listed here; subfolders are searched only by
            // the fallback below.
            List<string> fileList = Directory.GetFiles(dirName).ToList();
            if(fileList.Count == 0)
            {
                // 新形式のメモリファイルは機器の記録フォルダの直下に保存される
                // 旧形式の場合はシリアル番号別に保存される
                // (新形式のメモリファイルが存在しない場合、後方参照チェックを常に実施する)
                if(commonHeader.Serial.Count > 0 && Directory.Exists(Path.Combine(dirName, commonHeader.Serial[0]))) {
                    // Only the first serial is tried; if that subfolder is missing the list
                    // stays empty.
                    fileList = Directory.GetFiles(Path.Combine(dirName, commonHeader.Serial[0])).ToList();
                }
            }
            // The extension match ignores case, so .mem, .Rec and .BIN all pass; other files are
            // removed before the first file is picked.
            fileList = fileList.Where(f =>
                Path.GetExtension(f).ToUpperInvariant()  == ".MEM" ||
                Path.GetExtension(f).ToUpperInvariant()  == ".REC" ||
                Path.GetExtension(f).ToUpperInvariant()  == ".BIN"
            ).ToList();

            if (fileList.Count == 0)
            {
                return false;
            }

            // Only one file is examined, the first in the order Directory.GetFiles returned, even
            // when several accepted files are present.
            memFile = fileList[0];

            // FileScannerに記録されているメモリファイルはCommonHeaderから取得する
            return IsMemAvailableForTimeSeriesViewer(memFile);
        }

        /// <summary>
        /// Every exception is turned into false; this covers an unopenable file and a file too
        /// short for the fixed offsets read below.
        /// </summary>
        private bool IsMemAvailableForTimeSeriesViewer(string memFile)
        {
            FileStream fs = null;
            BinaryReader reader = null;

            try
            {
                fs = new FileStream(memFile, FileMode.Open, FileAccess.Read, FileShare.Read);
                reader = new BinaryReader(fs, Encoding.GetEncoding("shift_jis"));

                // The file signature is the first 8 bytes, decoded as Shift_JIS with trailing NUL
                // characters removed. A file shorter than 8 bytes makes the GetString call throw,
                // which ends in false.
                byte[] fileSignatureBytes = reader.ReadBytes(8);
                string signature = Encoding.GetEncoding("shift_jis").GetString(fileSignatureBytes, 0, 8).Trim("\0".ToCharArray());
                // Rewinds to the start so that the longer reads below begin at offset 0 and the
                // signature bytes are part of them.
                reader.BaseStream.Seek(0, SeekOrigin.Begin);

                // An exact match on the 8-byte signature literal selects the 96-byte layout; any
                // other signature, such as the two-letter HW form, goes to the 192-byte layout.
                if (signature == "HIOKIWV")
                {
                    //HIOKIWV専用のmemファイルを考慮
                    byte[] hiokiwvBytes = reader.ReadBytes(96);
                    reader.Close();
                    reader.Dispose(); 
                    fs.Close();
                    fs.Dispose();

                    // Fields are read from fixed offsets in the 96-byte block: the header at 0, a
                    // model made of 8 bytes at 40 and 4 bytes at 92, and the app type at 88. Each
                    // is trimmed of NUL characters.
                    string headerBrilavelWV = Encoding.GetEncoding("shift_jis").GetString(hiokiwvBytes, 0, 8).Trim("\0".ToCharArray());
                    string modelBrilavelWV = Encoding.GetEncoding("shift_jis").GetString(hiokiwvBytes, 40, 8).Trim("\0".ToCharArray());
                    modelBrilavelWV += Encoding.GetEncoding("shift_jis").GetString(hiokiwvBytes, 92, 4).Trim("\0".ToCharArray());
                    // In the condition below && binds tighter than ||, so the app type must differ
                    // from 2 only for the first listed model code; the other three codes pass on a
                    // model match alone.
                    string appTypeBrilavelWV = Encoding.GetEncoding("shift_jis").GetString(hiokiwvBytes, 88, 4).Trim("\0".ToCharArray());

                    //hrwファイル形式、機器モデル、アプリケーションタイプの判定
                    if (headerBrilavelWV == "HIOKIWV" && (modelBrilavelWV.Contains("LR8450") && appTypeBrilavelWV != "2" || modelBrilavelWV.Contains("PW8001") || modelBrilavelWV.Contains("PW4001") || modelBrilavelWV.Contains("LR810")))
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    // The second layout reads 192 bytes. A shorter file returns fewer bytes, and
                    // the GetString calls at the higher offsets then throw, which ends in false.
                    byte[] fileBytes = reader.ReadBytes(192);
                    reader.Close();
                    reader.Dispose();
                    fs.Close();
                    fs.Dispose();

                    string header = Encoding.GetEncoding("shift_jis").GetString(fileBytes, 0, 12).Trim("\0".ToCharArray());
                    string model = Encoding.GetEncoding("shift_jis").GetString(fileBytes, 24, 12).Trim("\0".ToCharArray());

                    // The three numeric model codes must match exactly after trimming, while the
                    // later model checks only need the code to appear inside the field.
                    if (header == "HW" && (model == "8410" || model == "8416" || model == "8400"))
                    {
                        // 1670の全チャネルデータを対象
                        return true;
                    }
                    else if (header == "HW" && model.Contains("MR6000"))
                    {
                        // 新形式のREC形式のmemファイル、全チャネルデータを対象
                        return true;
                    }
                    else if (header == "HW" && model.Contains("8847"))
                    {
                        // The app type comes from the last 12 bytes of the block, at offset 180,
                        // and only its prefix decides the result; a prefix not listed gives false.
                        string appType = Encoding.GetEncoding("shift_jis").GetString(fileBytes, 180, 12).Trim("\0".ToCharArray());
                        if (appType.StartsWith("MR8847-5"))
                        {
                            // MR8847-5全機能版のみサポート;省エネ、アンペアメータ版はサポートしない
                            return true;
                        }
                        else if (appType.StartsWith("MR8847-0"))
                        {
                            // TW8100はサポートしない
                            return false;
                        }
                        else if (appType.StartsWith("MR8848"))
                        {
                            // エネルギーロガーMR8848はサポートする
                            return true;
                        }
                        else
                        {
                            return false;
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
