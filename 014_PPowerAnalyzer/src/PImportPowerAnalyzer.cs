/*
 * Turns recorded measurement files into common headers for the host. The path-based RunImport
 * checks the file, tells the binary and CSV forms apart by extension, confirms that the file is
 * one this plugin reads, and then hands it to the shared parser factory. Binary files are
 * recognized by a signature and a model field in their first 512 bytes. CSV files carry no such
 * marker, so they are parsed once per candidate model and accepted if any of those parses
 * succeeds. Folder and device-interface imports return 0 with no data, and exceptions become a
 * single warning message.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using System.Text;
using PluginContract;
using PPowerAnalyzer;
using System.IO;
using System.Text.RegularExpressions;
using Common = BRILAVEL.GENNECT.One.Common;

namespace PPowerAnalyzer
{
    /// <summary>
    /// The CSV extension is listed in both cases, while BIN is listed only in upper case;
    /// DvInterfaces advertises the peripheral interface.
    /// </summary>
    [InheritedExport(typeof(IPImport))]
    [ExportMetadata("Type", "import")]
    [ExportMetadata("Name", "PowerAnalyzer")]

    [ExportMetadata("Extensions", ".BIN", IsMultiple = true)]
    [ExportMetadata("Extensions", ".CSV", IsMultiple = true)]
    [ExportMetadata("Extensions", ".csv", IsMultiple = true)]

    [ExportMetadata("DvInterfaces", EPluginInterface.PERIPHERAL, IsMultiple = true)]
    public class PImportPowerAnalyzer : IPImport
    {
        private bool mValid = true;
        public bool Valid
        {
            get { return mValid; }
            set { mValid = value; }
        }

        /// <summary>
        /// Starts empty; nothing in this class reads it or fills it, so its contents come only from
        /// whoever sets it.
        /// </summary>
        private Dictionary<EPluginInterface, List<InterfaceInfoBase>> mInterfaceDevice = new Dictionary<EPluginInterface, List<InterfaceInfoBase>>();
        public Dictionary<EPluginInterface, List<InterfaceInfoBase>> InterfaceDevice
        {
            get { return mInterfaceDevice; }
            set { mInterfaceDevice = value; }
        }

        public int RunImport(string _file_path, string _data_store
            , PCommonOpt _common_opt, out List<Common.Model.CommonHeader> _common_header_list, out List<PMessagePlugin> _message_list)
        {
            int result = 0;
            _common_header_list = new List<Common.Model.CommonHeader>();
            _message_list = new List<PMessagePlugin>();
            // Created up front so the success path always has a header to add, although each
            // accepted branch replaces it.
            Common.Model.CommonHeader commonHeader = new Common.Model.CommonHeader();
            try
            {
                // A missing file or a missing data-store folder ends the import with 0 and no
                // message, unlike failures thrown later, which add a warning.
                if (string.IsNullOrEmpty(_file_path) || !File.Exists(_file_path) || !Directory.Exists(_data_store))
                {
                    return result;
                }
                // Lower-casing here lets the equality tests below compare against lower-case
                // literals only; for example, DATA.CSV yields .csv.
                string ext = Path.GetExtension(_file_path).ToLowerInvariant();
                // Any extension other than the two handled kinds returns 0 before the file is
                // opened.
                if (!Regex.IsMatch(ext, @"^.bin$", RegexOptions.IgnoreCase) && !Regex.IsMatch(ext, @"^.csv$", RegexOptions.IgnoreCase))
                {
                    return result;
                }

                if (ext == ".bin")
                {
                    string modelStr;
                    string serialStr;
                    // Besides accepting or rejecting the file, the header check yields the model
                    // and serial text read from it, which the parser factory takes.
                    if (!IsPowerAnalyzerBinFile(_file_path, out modelStr, out serialStr))
                    {
                        return result;
                    }
                    // Exceptions from the parser reach the catch below and become a warning.
                    commonHeader = Common.Model.FileParser.Factory.createParser(_file_path, serialStr, modelStr, true).Parse();
                }
                else if (ext == ".csv")
                {
                    Common.Model.CommonHeader ch;
                    if (!IsPowerAnalyzerCSV(_file_path, out ch))
                    {
                        return result;
                    }
                    commonHeader = ch;
                    // Only the CSV branch drops this entry; headers that come from binary files
                    // keep whatever the parser stored.
                    if (commonHeader.Additional.Contains("ModifiedTime"))
                    {
                        commonHeader.Additional.Remove("ModifiedTime");//手動出力時はimportされない
                    }
                }
                else
                {
                    return result;
                }

                // At most one header is returned per file, and only when every check has passed.
                _common_header_list.Add(commonHeader);
                result = 1;
            }
            catch (Exception ex)
            {
                result = 0;
                // Only the exception text is kept; a result of 0 with an empty header list tells
                // the caller that nothing was imported.
                PluginContract.PMessagePlugin message = new PMessagePlugin(EPMessageType.WARN, "PPowerAnalyzer", ex.Message, null);
                _message_list.Add(message);
                return result;
            }

            return result;
        }

        public int RunImportFolder(string _folder_path, string _data_store, PCommonOpt _common_opt, out List<Common.Model.CommonHeader> _common_header_list, out List<PMessagePlugin> _message_list)
        {
            _common_header_list = null;
            _message_list = null;
            // Folder import is refused outright, and both outputs are null rather than empty
            // lists, unlike the other entry points.
            return 0;   //フォルダーにはいやだよ
        }

        public int RunImport(EPluginInterface _comm_interface, object _comm_obj, string _data_store, PCommonOpt _common_opt, out List<Common.Model.CommonHeader> _common_header_list)
        {
            _common_header_list = new List<Common.Model.CommonHeader>();

            // No data is read from a connected device: whatever interface or object is passed, the
            // list stays empty and 0 is returned.
            return 0;
        }

        /// <summary>
        /// Returns false with both out strings empty when the file is missing or its extension is
        /// not .bin in any letter case.
        /// </summary>
        private bool IsPowerAnalyzerBinFile(string memFilePath, out string modelStr, out string serialStr)
        {
            modelStr = string.Empty;
            serialStr = string.Empty;
            if (!File.Exists(memFilePath) ||
                !Path.GetExtension(memFilePath).ToUpperInvariant().Equals(".BIN"))
            {
                return false;
            }

            // Only the first 512 bytes are read, so the signature, model and serial fields must
            // all lie within that block; in a shorter file the rest of the buffer stays zero, and
            // the fields trim to shorter strings.
            byte[] bufs = new byte[512];
            using (FileStream fs = new FileStream(memFilePath, FileMode.Open, FileAccess.Read))
            {
                fs.Read(bufs, 0, 512);
            }

            //先頭8byte：文字 HIOKIWV
            if (System.Text.Encoding.GetEncoding("shift_jis").GetString(bufs, 0, 8).Trim('\0').Equals("HIOKIWV"))
            {
                // The model text joins two NUL-trimmed fields, eight bytes at offset 40 and four
                // bytes at offset 92; the serial is the sixteen bytes at offset 64.
                string modelCheck = System.Text.Encoding.GetEncoding("shift_jis").GetString(bufs, 40, 8).Trim('\0');
                modelCheck += System.Text.Encoding.GetEncoding("shift_jis").GetString(bufs, 92, 4).Trim('\0');//SUM		Sum・dT/dt
                serialStr = System.Text.Encoding.GetEncoding("shift_jis").GetString(bufs, 64, 16).Trim('\0');
                // Acceptance depends only on the joined model text; the serial is returned whether
                // or not the model passes.
                return IsModelSupported(modelCheck, out modelStr);
            }
            // A file without the signature is rejected without reading any further fields.
            return false;
        }

        /// <summary>
        /// POWERANALYZERのCSVファイルかを判定する
        /// </summary>
        /// <param name="filePath"></param>
        /// <param name="commonHeader"></param>
        /// <returns></returns>
        private bool IsPowerAnalyzerCSV(string filePath, out Common.Model.CommonHeader commonHeader)
        {
            //CSVは解析しなければわからないので全モデル解析して成功したモデルのリストを取ることにする。
            List<string> supportModels = new List<string>();
            // Every candidate model gets a full parse, so a CSV costs up to five parses; a parse
            // counts as failed when its header carries a Parse_Error entry.
            supportModels.Add("PW3390");
            supportModels.Add("3390");
            supportModels.Add("PW6001");
            supportModels.Add("PW8001");
            supportModels.Add("PW4001");

            List<Common.Model.CommonHeader> successCommonHeaders = new List<Common.Model.CommonHeader>();
            commonHeader = new Common.Model.CommonHeader();
            foreach (string supportModel in supportModels)
            {
                Common.Model.CommonHeader checkCommonHeader = Common.Model.FileParser.Factory.createParser(filePath, string.Empty, supportModel, false).Parse();

                if (checkCommonHeader.Additional.Contains("Parse_Error"))
                {
                    continue;
                }
                successCommonHeaders.Add(checkCommonHeader);
            }

            if (successCommonHeaders.Count == 0)
            {
                return false;
            }
            if (successCommonHeaders.Count == 1)
            {
                // With a single match, that header is returned untouched.
                commonHeader = successCommonHeaders[0];
                return true;
            }
            // When several models parse, the first successful header is kept, and its Model and
            // Instrument lists are each replaced by one entry: the first Model name of every
            // successful header, joined with slashes. For example, matches A and B give A/B.
            commonHeader = successCommonHeaders[0];
            string modelAll = string.Empty;
            foreach (Common.Model.CommonHeader ch in successCommonHeaders)
            {
                modelAll += ch.Model[0] + "/";
            }
            // Strips the slash left after the last name, so the joined text has no trailing
            // separator.
            modelAll = modelAll.TrimEnd(new Char[] { '/' });
            commonHeader.Model.Clear();
            commonHeader.Model.Add(modelAll);
            commonHeader.Instrument.Clear();
            commonHeader.Instrument.Add(modelAll);
            return true;
        }

        /// <summary>
        /// 読込可能なモデルかどうかを判定します
        /// </summary>
        /// <param name="model"></param>
        /// <returns></returns>
        private bool IsModelSupported(string model, out string modelStr)
        {
            modelStr = string.Empty;
            // Text starting with PW is copied to modelStr before the narrower test, so a rejected
            // model can still come back non-empty.
            if (model.StartsWith("PW"))
            {
                modelStr = model;
                // A prefix test rather than equality accepts the characters appended from offset
                // 92 after either of the two model names.
                if (model.StartsWith("PW8001") || model.StartsWith("PW4001"))
                {
                    return true;    //PPAではD+A表記の場合のみ取り扱い
                }
            }
            return false;
        }

    }
}
