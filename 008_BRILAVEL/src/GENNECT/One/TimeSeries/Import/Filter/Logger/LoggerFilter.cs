/*
 * Recognises recording files from measuring instruments, either module settings ini files or
 * binary .MEM, .REC and .BIN recordings, and turns them into the import model: file data,
 * per-channel metadata and per-channel value streams. CheckFileType screens a path by extension,
 * folder and header bytes. CreateFileData then parses the header into a FileData with its channel
 * list, and for binary files it hands the parsed header back to the caller. CreateChannelMetaData
 * turns the selected channels into ChannelMeta objects. CreateChannelMeasurementData reads the
 * samples again, writes each channel's values to its BinaryWriter and feeds min, max and sum
 * statistics back into those ChannelMeta objects, while the Extension text and each channel's
 * Header and Internal dictionaries carry information from one call to the next.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    /// <summary>
    /// Implements IFilter on top of BaseFilter, whose CancelToken, Context, progress event and
    /// statistics helpers it uses. The class declares no fields of its own, so a MemberwiseClone
    /// copy through Clone carries no hidden per-import state beyond what BaseFilter holds.
    /// </summary>
    public class LoggerFilter : BaseFilter, IFilter
    {
        /// <summary>
        /// ファイル種判定
        /// </summary>
        /// <param name="file"></param>
        /// <returns>処理対象であればtrue</returns>
        public bool CheckFileType(string file)
        {
            // The decision uses case-sensitive substring tests on the whole path. An ini path
            // counts only when it lies under a SET\Module folder. A path containing one of the
            // three binary extensions must exist and carry a recognised header, read from its
            // first bytes. A path matching none of these tests falls through to false, and so does
            // an existing binary whose header is not recognised.
            if (file.Contains(".ini"))
            {
                //INIファイル
                //ファイル名がサポート対象となるファイル
                if (file.Replace(Path.DirectorySeparatorChar, '\\').Contains("\\SET\\Module\\")) return true;
                return false;
            }
            else if (file.Contains(".MEM") ||
                     file.Contains(".REC") ||
                     file.Contains(".BIN"))
            {
                //バイナリファイル
                try
                {
                    string filePath = file;
                    //ファイル存在チェック
                    if (File.Exists(filePath))
                    {
                        // The file is opened read-only with shared read access, so a file that
                        // another reader holds open can still be inspected. Both streams are
                        // closed in each branch before any header field is compared.
                        FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read);
                        // The reader's encoding only affects text reads; the header bytes below
                        // are decoded explicitly as Shift-JIS, which needs that code page to be
                        // resolvable by Encoding.GetEncoding.
                        BinaryReader br = new BinaryReader(fs, Encoding.GetEncoding("shift_jis"));
                        byte[] chk = null;

                        //ファイルBINARYのヘッダ情報を取得
                        chk = br.ReadBytes(8);
                        // The first eight bytes, with NUL characters trimmed from both ends,
                        // select which of two header layouts is read. Seeking back to offset 0
                        // lets the chosen layout be read again from the start, so the offsets used
                        // below count from byte 0 of the file.
                        string fileType = Encoding.GetEncoding("shift_jis").GetString(chk, 0, 8).Trim("\0".ToCharArray());
                        br.BaseStream.Seek(0, SeekOrigin.Begin);
                        if (fileType == "HIOKIWV")
                        {
                            // First layout: 96 bytes. If the file is shorter, ReadBytes returns
                            // fewer bytes, the fixed-offset decoding below throws, and the catch
                            // turns this into false.
                            byte[] headerBytes = br.ReadBytes(96);
                            br.Close();
                            fs.Close();

                            //ファイル形式チェック
                            string fileContainerType1 = Encoding.GetEncoding("shift_jis").GetString(headerBytes, 0, 8).Trim("\0".ToCharArray());
                            // The model text is built from bytes 40 to 47 followed by bytes 92 to
                            // 95, each trimmed of NULs; for example, fields holding "AB" and "CD"
                            // give "ABCD". A separate four-byte field at offset 88 is kept apart
                            // and only qualifies the first model code in the test below.
                            string modelCode = Encoding.GetEncoding("shift_jis").GetString(headerBytes, 40, 8).Trim("\0".ToCharArray());
                            modelCode = modelCode + Encoding.GetEncoding("shift_jis").GetString(headerBytes, 92, 4).Trim("\0".ToCharArray());
                            string modelCode2 = Encoding.GetEncoding("shift_jis").GetString(headerBytes, 88, 4).Trim("\0".ToCharArray());
                            // Accepted when the eight-byte container text repeats the signature
                            // and the combined model text contains one of the listed codes. For
                            // the first code the field at offset 88 must also differ from "2".
                            // Contains is a substring test, so extra characters around a code
                            // still match.
                            if ((fileContainerType1 == "HIOKIWV")
                                && ((modelCode.Contains("LR8450") && modelCode2 != "2")
                                    || modelCode.Contains("PW8001") || modelCode.Contains("PW4001") || modelCode.Contains("LR810")))
                            {
                                return true;
                            }
                        }
                        else
                        {
                            // Second layout: 192 bytes, with the container text in bytes 0 to 11
                            // and the model in bytes 24 to 35. A file shorter than 192 bytes ends
                            // in the catch as with the first layout.
                            byte[] headerBytes = br.ReadBytes(192);
                            br.Close();
                            fs.Close();
                            //ファイル形式チェック
                            string fileContainerType1 = Encoding.GetEncoding("shift_jis").GetString(headerBytes, 0, 12).Trim("\0".ToCharArray());
                            string modelCode = Encoding.GetEncoding("shift_jis").GetString(headerBytes, 24, 12).Trim("\0".ToCharArray());
                            // The first test requires the model text to equal one of three codes
                            // exactly, while the following two tests accept any model text that
                            // merely contains their code.
                            if ((fileContainerType1 == "HW")
                                && ((modelCode == "8410") || (modelCode == "8416") || (modelCode == "8400")))
                            {
                                return true;
                            }
                            // MR6000
                            else if ((fileContainerType1 == "HW") && (modelCode.Contains("MR6000")))
                            {
                                return true;
                            }
                            // 8847
                            else if ((fileContainerType1 == "HW") && (modelCode.Contains("8847")))
                            {
                                // For this model code the decision moves to a second twelve-byte
                                // field at offset 180, checked by prefix. Two prefixes accept the
                                // file, one rejects it, and any other text is rejected as well.
                                string modelCode2 = Encoding.GetEncoding("shift_jis").GetString(headerBytes, 180, 12).Trim("\0".ToCharArray());
                                if (modelCode2.StartsWith("MR8847-5"))
                                {
                                    return true;
                                }
                                else if (modelCode2.StartsWith("MR8847-0"))
                                {
                                    return false;
                                }
                                else if (modelCode2.StartsWith("MR8848"))
                                {
                                    return true;
                                }
                                else
                                {
                                    return false;
                                }
                            }
                            // Reached for a second-layout header whose container text is not "HW"
                            // or whose model text matches none of the tests above.
                            return false;
                        }
                    }
                }
                catch
                {
                    // Any failure while opening, reading or decoding, such as missing permission,
                    // a short file or an encoding that cannot be resolved, reports the file as not
                    // handled instead of letting the exception reach the caller.
                    return false;
                }
            }
            // Reached when the path has none of the recognised extensions, when a binary path does
            // not exist, or when a first-layout header is not accepted.
            return false;
        }

        /// <summary>
        /// ファイルデータを作成し，取込対象ファイルのヘッダ情報，チャンネル情報を取得します
        /// </summary>
        /// <param name="file">取込対象ファイルパス</param>
        /// <param name="commHeader">共通ヘッダ</param>
        /// <returns>コンテナの取込ファイル</returns>
        public FileGroupData.FileData CreateFileData(string file
                                                    , out FileImportCommon commHeader
                                                    , out bool commError
                                                    , bool isDirectImport
                                                    , bool isSameFileImport)
        {
            // Upper-casing makes the branch choice here case-insensitive, so a path ending in .Mem
            // or .Ini is handled as .MEM or .INI.
            string fileExtension = Path.GetExtension(file).ToUpperInvariant();
            FileGroupData.FileData fileData = new FileGroupData.FileData();
            // A fresh GUID identifies this FileData. Nothing in it is derived from the path, so
            // importing the same file twice yields two distinct IDs.
            fileData.FileID = Guid.NewGuid().ToString();
            fileData.FilePath = file;
            // FileInfo.Length throws FileNotFoundException if the file no longer exists. This
            // happens before any parsing, so no partially filled FileData is returned in that
            // case.
            FileInfo fileInfo = new FileInfo(file);
            fileData.FileSize = fileInfo.Length;

            // Both out values get defaults first because only the binary branch produces a parsed
            // header. For ini files and unrecognised extensions the caller receives null and
            // false, and CreateChannelMeasurementData then parses what it needs on its own.
            commHeader = null;
            commError = false;

            if (fileExtension.Equals(".INI"))
            {
                //LR5000
                FileImportLR5000 ini = new FileImportLR5000(file, ".ini", out bool iniError);
                // On a parse error the result carries only ID, path and size. Extension, times,
                // header and channels stay as constructed, and for ini files commError also stays
                // false.
                if (iniError) return fileData;

                //共通データ
                fileData.Extension = ".ini";
                var fileDataInstrument = new FileGroupData.FileDataInstrument()
                {
                    Maker = ini.Header.Company,
                    Model = ini.Header.Model,
                    Serial = ini.Header.Serial,
                    Version = ini.Header.Version,
                };
                fileData.Instruments.Add(fileDataInstrument);
                // Times are written as text with millisecond precision. The finer sub-millisecond
                // fields are set to zero for ini files, because this branch has no finer part to
                // store.
                fileData.Start = ini.StartTime.ToString("yyyy-MM-dd HH:mm:ss.fff");
                fileData.Stop = ini.StopTime.ToString("yyyy-MM-dd HH:mm:ss.fff");

                fileData.Start_100ps_999999900ps = 0;
                fileData.Stop_100ps_999999900ps = 0;

                // The interval is formatted with the invariant culture, so 0.5 is written as "0.5"
                // even where the current culture uses a comma as decimal separator.
                fileData.Interval = ini.IntervalDouble;
                fileData.HeaderData = new Dictionary<string, string>
                {
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_MANUFACTURER, ini.Header.Company },
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_MODEL, ini.Header.Model },
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_SERIAL, ini.Header.Serial },
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_VERSION, ini.Header.Version },
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_INTERVALSEC, fileData.Interval.ToString(CultureInfo.InvariantCulture) },
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_START, fileData.Start },
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_STOP, fileData.Stop }
                };
                // The common keys are seeded first. The device header entries are then written
                // with the indexer, so a device entry with the same key replaces the common value
                // instead of throwing as Add would.
                foreach (KeyValuePair<string, string> kvp in ini.Header.HeaderDict)
                {
                    fileData.HeaderData[kvp.Key] = kvp.Value;
                }

                // Channels are built only after all header merges, and each one takes its own copy
                // of HeaderData, so the channel-specific keys added there do not leak back into
                // the file-level header.
                List<FileGroupData.ChannelData> chans = GetIniChannels(ini, fileData.HeaderData);
                fileData.FileDataChannelList = chans;
                // DataCount is the total that progress reporting in CreateChannelMeasurementData
                // divides the number of processed records by.
                fileData.DataCount = ini.DataCount;

            }
            //2020-06-22 MR6000とMR8910-5000のAPI-DLLが共通したため，ここの判定はバイナリの種別になる
            else if (fileExtension.Equals(".MEM")
                     || fileExtension.Equals(".REC")
                     || fileExtension.Equals(".BIN"))
            {
                //MEM
                string ext = fileExtension;
                // The binary parser is created once here and returned through commHeader together
                // with its error flag. CreateChannelMeasurementData reuses it when given, so the
                // file header is not parsed a second time.
                FileImportCommon mem = new FileImportCommon(file, ext, out bool memError, isDirectImport);
                commHeader = mem;
                commError = memError;
                if (memError) return fileData;

                //共通データ
                fileData.Extension = ext;
                var fileDataInstrument = new FileGroupData.FileDataInstrument()
                {
                    Maker = mem.Header.Company,
                    Model = mem.Header.Model,
                    Serial = mem.Header.Serial,
                    Version = mem.Header.Version,
                };
                fileData.Instruments.Add(fileDataInstrument);
                fileData.Start = mem.StartTime.ToString("yyyy-MM-dd HH:mm:ss.fff");
                fileData.Stop = mem.StopTime.ToString("yyyy-MM-dd HH:mm:ss.fff");
                // Unlike the ini branch, the sub-millisecond start and stop fields come from the
                // parser, so binary recordings keep timing finer than the millisecond text.
                fileData.Interval = mem.IntervalDouble;
                fileData.Start_100ps_999999900ps = mem.StartTime_100ps_999999900ps;
                fileData.Stop_100ps_999999900ps = mem.StopTime_100ps_999999900ps;
                // Only four common keys are seeded here. Model, serial and version appear only in
                // Instruments unless one of the device dictionaries merged below supplies them.
                fileData.HeaderData = new Dictionary<string, string>
                {
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_MANUFACTURER, mem.Header.Company },
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_INTERVALSEC, fileData.Interval.ToString(CultureInfo.InvariantCulture) },
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_START, fileData.Start },
                    { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_STOP, fileData.Stop }
                };
                // HeaderDict is merged first and HeaderCommDict second, so for a key present in
                // both, the HeaderCommDict value is the one kept.
                foreach (KeyValuePair<string, string> kvp in mem.Header.HeaderDict)
                {
                    fileData.HeaderData[kvp.Key] = kvp.Value;
                }
                foreach (KeyValuePair<string, string> kvp in mem.Header.HeaderCommDict)
                {
                    fileData.HeaderData[kvp.Key] = kvp.Value;
                }

                // Only the file name, not the full path, is passed on. GetMemChannels stores it as
                // X_FNAM, and CreateChannelMetaData copies it into the direct-read settings of
                // each channel.
                string fileName = Path.GetFileName(file);
                List<FileGroupData.ChannelData> chans = GetMemChannels(mem, fileData.HeaderData, isDirectImport, fileName, isSameFileImport);
                fileData.FileDataChannelList = chans;
                fileData.DataCount = mem.DataCount;

            }
            return fileData;

        }
        /// <summary>
        /// ファイルデータからチャンネルごとのメタ情報を作成し，返します
        /// </summary>
        /// <param name="selectedChannels"></param>
        /// <returns></returns>
        public List<ChannelMeta> CreateChannelMetaData(List<FileGroupData.ChannelData> selectedChannels
                                                    , string startTime
                                                    , string stopTime
                                                    , long startTime_100ps_999999900ps
                                                    , long stopTime_100ps_999999900ps)
        {
            // Builds one ChannelMeta per selected channel, in input order, reading only the
            // channel's Header and Internal dictionaries plus the given time range, which all
            // channels share. Text that fails to parse, such as a malformed colour, resolution or
            // trigger position, propagates to the caller, because the catch rethrows the same
            // exception.
            try
            {
                // These deltas define the vertical band layout given to logic channels further
                // down. With all of them set to 1, every logic channel gets a band of the same
                // width.
                double stepUpperDelta = 1.0;
                double stepLowerDelta = 1.0;
                double stepContinueDelta = 1.0;
                int logicChNum = 0;
                int logicChCount = 0;
                // Logic channels are counted before the main loop because each logic channel's
                // lower bound depends on the total.
                foreach (FileGroupData.ChannelData channel in selectedChannels)
                {
                    string dtype = string.Empty;
                    if ((channel.Header.TryGetValue("DTYP", out dtype)) && (dtype == "LOGIC"))
                    {
                        logicChCount++;
                    }
                }
                // The count is raised to at least ten, so a file with three logic channels lays
                // them out as if ten were present. With more than ten, the real count is used.
                if (logicChCount < 10) logicChCount = 10;

                List<ChannelMeta> channelMetaList = new List<ChannelMeta>();
                foreach (FileGroupData.ChannelData channel in selectedChannels)
                {

                    // The same GUID becomes both the metadata ID and the data ID, which ties the
                    // metadata to its measurement block.
                    string id = Guid.NewGuid().ToString();

                    //_Meta
                    ChannelMeta m = new ChannelMeta();
                    m._Id = id;

                    //_Color
                    m._Color = new ChannelMeta.Color();
                    string DCOL_default = "255,0,0";
                    // DCOL holds decimal "R,G,B". Each part becomes upper-case hex with at least
                    // two digits; for example, "255,128,0" gives FF, 80 and 00. A part above 255
                    // yields three digits, and fewer than three parts or non-numeric text throws.
                    // Without DCOL the colour object keeps its constructed values.
                    if (channel.Header.TryGetValue("DCOL", out DCOL_default))
                    {
                        string[] DCOL_Rgb = DCOL_default.Split(',');
                        int r = Convert.ToInt32(DCOL_Rgb[0]);
                        int g = Convert.ToInt32(DCOL_Rgb[1]);
                        int b = Convert.ToInt32(DCOL_Rgb[2]);
                        m._Color._R = r.ToString("X2");
                        m._Color._G = g.ToString("X2");
                        m._Color._B = b.ToString("X2");
                    }

                    //_Comment
                    string CHA = string.Empty;
                    // A missing CCOM gives an empty comment, so _Comment is not left null by this
                    // step.
                    if (!channel.Header.TryGetValue("CCOM", out CHA))
                    {
                        CHA = string.Empty;
                    }
                    m._Comment = CHA;

                    //_DefaultName
                    //_Name
                    m._DefaultName = channel.DisplayName;
                    m._Name = channel.DisplayName; //ユーザー定義名称
                    m._IdName = channel.IdName;  //機器のチャンネル毎の識別名
                    m._PlotType = channel.PlotType;

                    //_FileVersion
                    m._FileVersion = "1.0.0.0";

                    //_Instrument
                    m._Instrument = new ChannelMeta.Instrument();
                    m._Instrument._Model = channel.Model;
                    m._Instrument._Serial = channel.Serial;
                    m._Instrument._Name = CommonModelUtility.GetInstrumentDefaultDisplayName(channel.Model, channel.Serial);
                    // The channel's Header dictionary itself is stored, not a copy, so later
                    // changes made through either reference are seen through both.
                    m._Measurement = channel.Header; //測定値はヘッダーをわたす

                    //_Value
                    string X_VTYP = ImportConstant.TypeFloat; //'X_VTYP'はフルフォーマット取込時のチャンネル詳細
                    // X_VTYP chooses the type used for special-value text, element lengths and the
                    // recorded value type; when it is absent the float type is assumed. A stored
                    // value that is not a string would fail the cast.
                    if (!channel.Internal.TryGetValue("X_VTYP", out object obj))
                    {
                        obj = ImportConstant.TypeFloat;
                    }
                    X_VTYP = (string)obj;
                    string DCPS = string.Empty; //特殊値の複数設定
                    Dictionary<string, string> ccpsList = new Dictionary<string, string>();
                    // Special values come from the keys "SPCL 1" to "SPCL 20", each checked on its
                    // own, so gaps are allowed and entries numbered above 20 are ignored. Each
                    // entry is "KIND,VALUE" and is stored as VALUE to KIND; for example,
                    // "OVER,99999" adds the key "99999" with "OVER", while "-OVER" is stored under
                    // the name MINUSOVER.
                    for (int i = 1; i <= 20; i++)
                    {
                        string iTohyouki = i.ToString();
                        //"SPCL 1" "SPCL 2"
                        bool h1 = channel.Header.TryGetValue("SPCL " + iTohyouki, out DCPS);
                        if (h1)
                        {
                            // A listed kind without a comma throws on the missing second part.
                            // Because Add is used, two entries with the same value text throw on
                            // the duplicate key.
                            string[] DCPS_Split = DCPS.Split(',');
                            switch (DCPS_Split[0])
                            {
                                case "OVER":
                                    ccpsList.Add(DCPS_Split[1], "OVER");
                                    break;
                                case "-OVER":
                                    ccpsList.Add(DCPS_Split[1], "MINUSOVER");
                                    break;
                                case "BURNOUT":
                                    ccpsList.Add(DCPS_Split[1], "BURNOUT");
                                    break;
                                case "NONE":
                                    // INFINITY and NAN are rewritten as round-trip text of the
                                    // matching float or double constant in the invariant culture.
                                    // The measurement pass can then parse them back with
                                    // float.Parse or double.Parse under that same culture.
                                    if (DCPS_Split[1] == "INFINITY")
                                    {
                                        if (X_VTYP == ImportConstant.TypeFloat)
                                        {
                                            ccpsList.Add(float.PositiveInfinity.ToString("R", CultureInfo.InvariantCulture), "NONE");
                                        }
                                        else
                                        {
                                            ccpsList.Add(double.PositiveInfinity.ToString("R", CultureInfo.InvariantCulture), "NONE");
                                        }
                                    }
                                    else if (DCPS_Split[1] == "NAN")
                                    {
                                        if (X_VTYP == ImportConstant.TypeFloat)
                                        {
                                            ccpsList.Add(float.NaN.ToString("R", CultureInfo.InvariantCulture), "NONE");
                                        }
                                        else
                                        {
                                            ccpsList.Add(double.NaN.ToString("R", CultureInfo.InvariantCulture), "NONE");
                                        }
                                    }
                                    else
                                    {
                                        ccpsList.Add(DCPS_Split[1], "NONE");
                                    }
                                    break;
                                case "ERROR":
                                    ccpsList.Add(DCPS_Split[1], "ERROR");
                                    break;
                                case "INVALID":
                                    ccpsList.Add(DCPS_Split[1], "INVALID");
                                    break;
                                case "BAR":
                                    ccpsList.Add(DCPS_Split[1], "BAR");
                                    break;
                                case "C_TIMEOUT":
                                    ccpsList.Add(DCPS_Split[1], "C_TIMEOUT");
                                    break;
                                case "C_ERROR":
                                    ccpsList.Add(DCPS_Split[1], "C_ERROR");
                                    break;
                                // Kinds not listed above are skipped without any error.
                                default:
                                    break;
                            }
                        }
                    }
                    m._SpecialValues = ccpsList;

                    m._Value = new ChannelMeta.Value();
                    m._Value._Unit = channel.Unit;
                    m._Value._UnitPrefix = channel.UnitPrefix;

                    //分解能がない場合、DOUBLE/FLOATはデフォルト桁数４を設定
                    string dispDight = "0";
                    // CHDG gives the resolution directly. When it is missing, DOUBLE and FLOAT
                    // data get -4 and every other type gets 0. The text must be an integer, or
                    // Convert.ToInt32 throws.
                    if (!channel.Header.TryGetValue("CHDG", out dispDight))
                    {
                        dispDight = "0";

                        string dTypedp = string.Empty;
                        if (channel.Header.TryGetValue("DTYP", out dTypedp))
                        {
                            if (dTypedp == "DOUBLE" || dTypedp == "FLOAT")
                            {
                                dispDight = "-4"; //初期値４分解能
                            }
                        }
                    }

                    int resolutionResolution = 0;
                    resolutionResolution = Convert.ToInt32(dispDight);
                    m._Value._Resolution = resolutionResolution;
                    // Non-logic channels start with an inverted range: lower at double.MaxValue
                    // and upper at double.MinValue, so lower lies above upper until real bounds
                    // are set.
                    m._Value._Lower = double.MaxValue;

                    string DTYPd = string.Empty;
                    if (channel.Header.TryGetValue("DTYP", out DTYPd) && DTYPd == "LOGIC")
                    {
                        double chDelta = 1.0;
                        // With all deltas 1, the lower bound for the n-th logic channel, counting
                        // from 0, is 2*(n - count + 1) - 1. With a count of 10, channel 0 gets -19
                        // and channel 1 gets -17.
                        m._Value._Lower = (chDelta + stepContinueDelta) * (logicChNum - logicChCount + 1) - stepLowerDelta;
                    }

                    m._Value._Upper = double.MinValue;

                    string DTYPd1 = string.Empty;
                    if (channel.Header.TryGetValue("DTYP", out DTYPd1) && DTYPd1 == "LOGIC")
                    {
                        double chDelta = 1.0;
                        // The upper bound is 2*(n + 1) + 1, so channel 0 gets 3 and channel 1 gets
                        // 5. Each band therefore spans 2*count + 2 (22 for a count of 10) and
                        // moves up by 2 per channel. logicChNum advances only here, after the
                        // lower bound has used the old value, so this block must stay after the
                        // lower-bound block.
                        m._Value._Upper = (chDelta + stepContinueDelta) * (logicChNum + 1) + stepUpperDelta;
                        logicChNum++;
                    }

                    m._Value._Scaling = new ChannelMeta.Value.Scaling();
                    string rateDef = "1.0";
                    double rateDefValue;
                    // Scaling is switched on as soon as CHRT exists, even if its text does not
                    // parse; the rate then keeps the object's default. CHOF is applied only when
                    // it parses and does not switch scaling on.
                    if (channel.Header.TryGetValue("CHRT", out rateDef))
                    {
                        m._Value._Scaling._IsScaling = true;
                        if (double.TryParse(rateDef, NumberStyles.Float, CultureInfo.InvariantCulture, out rateDefValue))
                        {
                            m._Value._Scaling._Rate = rateDefValue;
                        }
                    }
                    string offsetDef = "1.0";
                    double offsetDefValue;
                    if (channel.Header.TryGetValue("CHOF", out offsetDef) && double.TryParse(offsetDef, NumberStyles.Float, CultureInfo.InvariantCulture, out offsetDefValue))
                    {
                        m._Value._Scaling._Offset = offsetDefValue;
                    }
                    string scalingUnit = string.Empty;
                    if (channel.Header.TryGetValue("CHUN", out scalingUnit))
                    {
                        m._Value._Scaling._Unit = scalingUnit;
                    }

                    //_Statistic
                    m._Value._Statistic = new ChannelMeta.Value.Statistic();

                    //_Time
                    m._Time = new ChannelMeta.Time();
                    m._Time._Interval = new ChannelMeta.Time.Interval();
                    m._Time._Interval._IsFixed = true;
                    m._Time._Interval._Interval = channel.Interval;
                    // Intervals below 0.001 are classed FAST; for example, 0.0005 is FAST, while
                    // 0.001 and above are SLOW.
                    if (m._Time._Interval._Interval < 0.001)
                    {
                        m._Time._Interval._Type = "FAST";
                    }
                    else
                    {
                        m._Time._Interval._Type = "SLOW";
                    }
                    string intervalType = string.Empty;
                    object intervalTypeObj = string.Empty;
                    // X_ITYP is set only on binary channels, so ini channels fall through to
                    // NORMAL. EXTERNAL is matched exactly, and any text containing OPTIONAL is
                    // kept as given.
                    if (!channel.Internal.TryGetValue("X_ITYP", out intervalTypeObj))
                    {
                        intervalTypeObj = string.Empty;
                    }
                    intervalType = (string)intervalTypeObj;
                    if (intervalType == "EXTERNAL")
                    {
                        m._Time._Interval._Category = intervalType;
                    }
                    else if (intervalType != null && intervalType.Contains("OPTIONAL"))
                    {
                        m._Time._Interval._Category = intervalType;
                    }
                    else
                    {
                        m._Time._Interval._Category = "NORMAL";
                    }
                    // Start and stop come from the arguments, not from the channel, so every
                    // channel built in one call shares the same time range.
                    m._Time._Start = FilterUtility.GetTimeSerial(startTime);
                    m._Time._Stop = FilterUtility.GetTimeSerial(stopTime);
                    m._Time._Start_100ps_999999900ps = startTime_100ps_999999900ps;
                    m._Time._Stop_100ps_999999900ps = stopTime_100ps_999999900ps;

                    //_Trigger
                    m._Time._Trigger = new ChannelMeta.Time.Trigger();
                    string triggerEnable = "FREE_RUN";
                    // The start trigger counts as set whenever TENA is present with any value
                    // other than FREE_RUN. A missing TENA is treated as free run.
                    if (!channel.Header.TryGetValue("TENA", out triggerEnable))
                    {
                        triggerEnable = "FREE_RUN";
                    }
                    if (triggerEnable == "FREE_RUN")
                    {
                        m._Time._Trigger._IsStart = false;
                    }
                    else
                    {
                        m._Time._Trigger._IsStart = true;
                    }
                    m._Time._Trigger._IsStop = false;
                    string triggerPositionText = "0";
                    if (!channel.Header.TryGetValue("TPOS", out triggerPositionText))
                    {
                        triggerPositionText = "0";
                    }
                    long triggerPosition = 0;
                    triggerPosition = Convert.ToInt64(triggerPositionText);
                    string fileTopText = "0";
                    if (!channel.Header.TryGetValue("FTOP", out fileTopText))
                    {
                        fileTopText = "0";
                    }
                    long fileTop = 0;
                    fileTop = Convert.ToInt64(fileTopText);
                    // The trigger position is made relative to the file's first sample; for
                    // example, TPOS 1000 with FTOP 200 gives 800. A nonzero FTOP marks a start
                    // trigger even for a free-running channel. Both texts must be integers, or
                    // Convert.ToInt64 throws.
                    m._Time._Trigger._Start = triggerPosition - fileTop;
                    // The stop index is the last sample index, so a channel with zero samples gets
                    // -1.
                    m._Time._Trigger._Stop = channel.MeasurementDataCount - 1;
                    if (fileTop != 0)
                    {
                        m._Time._Trigger._IsStart = true;
                    }

                    //_Data
                    m._Data = new ChannelMeta.Data();
                    m._Data._Id = id;
                    m._Data._Aggr = new ChannelMeta.Data.Aggr();
                    m._Data._Aggr._Factor = ImportConstant.AggrigationFactor;
                    // The maximum aggregation level is derived from the sample count by the shared
                    // helper. Only one level-0 entry is listed here, covering all samples from
                    // position 0 in units of 1.
                    m._Data._Aggr._MaxLevel = CommonUtility.GetAggregationLevel(ImportConstant.AggrigationFactor, channel.MeasurementDataCount);
                    m._Data._Aggr._List = new List<ChannelMeta.Data.Aggr.AggrData>();
                    ChannelMeta.Data.Aggr.AggrData aggrData = new ChannelMeta.Data.Aggr.AggrData();
                    aggrData._ElementCount = channel.MeasurementDataCount;
                    int elementLength = 0;
                    // Area plot types get twice the value length per element; for example, a value
                    // length of 4 gives 8. _ValueLength below stays at the single length. An
                    // X_VTYP missing from TypeLenDict throws KeyNotFoundException.
                    if (channel.PlotType == "LINE_AREA" || channel.PlotType == "STEP_AREA_LOG" || channel.PlotType == "STEP_AREA_ANA")
                    {
                        elementLength = ImportConstant.TypeLenDict[X_VTYP] * 2;
                    }
                    else
                    {
                        elementLength = ImportConstant.TypeLenDict[X_VTYP];
                    }
                    aggrData._ElementLength = elementLength;
                    aggrData._Level = 0;
                    aggrData._Position = 0;
                    aggrData._Unit = 1;
                    m._Data._Aggr._List.Add(aggrData);
                    m._Data._Direct = new ChannelMeta.Data.Direct();
                    m._Data._Count = channel.MeasurementDataCount;
                    m._Data._Position = 0;
                    m._Data._ValueLength = ImportConstant.TypeLenDict[X_VTYP];
                    m._Data._ValueType = X_VTYP;
                    m._Data._Dir = ImportConstant.ChannelDataRootFolderName;

                    //_Direct
                    object internalValue = string.Empty;
                    // The direct-read fields are copied from Internal with defaults: EACH_FILE for
                    // the channel type, "0" for numeric fields and empty text otherwise. Ini
                    // channels carry only X_VTYP, so they receive every default.
                    if (!channel.Internal.TryGetValue("X_CTYP", out internalValue))
                    {
                        internalValue = "EACH_FILE";
                    }
                    m._Data._Direct._DataChannelType = (string)internalValue;
                    if (!channel.Internal.TryGetValue("X_FNAM", out internalValue))
                    {
                        internalValue = string.Empty;
                    }
                    m._Data._Direct._DataFileName = (string)internalValue;
                    if (!channel.Internal.TryGetValue("X_TOPP", out internalValue))
                    {
                        internalValue = "0";
                    }
                    string topPosition = (string)internalValue;
                    // Numeric fields are kept as text in Internal and parsed here. Non-numeric
                    // text throws FormatException, and a number outside Int32 range throws
                    // OverflowException.
                    m._Data._Direct._DataTopPosition = Convert.ToInt32(topPosition);
                    if (!channel.Internal.TryGetValue("X_ENDI", out internalValue))
                    {
                        internalValue = string.Empty;
                    }
                    m._Data._Direct._DataEndian = (string)internalValue;
                    if (!channel.Internal.TryGetValue("X_CNM1", out internalValue))
                    {
                        internalValue = "0";
                    }
                    string numberOfChannel = (string)internalValue;
                    m._Data._Direct._NumberOfChannel = Convert.ToInt32(numberOfChannel);
                    if (!channel.Internal.TryGetValue("X_SSIZ", out internalValue))
                    {
                        internalValue = "0";
                    }
                    string sampleSize = (string)internalValue;
                    m._Data._Direct._SampleSize = Convert.ToInt32(sampleSize);
                    if (!channel.Internal.TryGetValue("X_DMOD", out internalValue))
                    {
                        internalValue = string.Empty;
                    }
                    m._Data._Direct._DataMode = (string)internalValue;
                    if (!channel.Internal.TryGetValue("X_SOFS", out internalValue))
                    {
                        internalValue = "0";
                    }
                    string stripOffset = (string)internalValue;
                    m._Data._Direct._StripOffset = Convert.ToInt32(stripOffset);
                    if (!channel.Internal.TryGetValue("X_DTYP", out internalValue))
                    {
                        internalValue = string.Empty;
                    }
                    // Only an X_DTYP of exactly LOGIC marks logic data. The bit position from
                    // X_LPOS is parsed as a 64-bit value.
                    bool isLogicData = (string)internalValue == "LOGIC";
                    m._Data._Direct._IsLogicData = isLogicData;
                    if (!channel.Internal.TryGetValue("X_LPOS", out internalValue))
                    {
                        internalValue = "0";
                    }
                    string logicPosition = (string)internalValue;
                    m._Data._Direct._LogicPosition = Convert.ToInt64(logicPosition);
                    if (!channel.Internal.TryGetValue("X_WIRE", out internalValue))
                    {
                        internalValue = string.Empty;
                    }
                    m._Data._Direct._WireInfo = (string)internalValue;

                    channelMetaList.Add(m);
                }
                return channelMetaList;
            }
            catch
            {
                // Rethrowing with a bare throw keeps the original stack trace, so errors are not
                // turned into an empty or partial list.
                throw;
            }
        }
        /// <summary>
        /// ファイルから取得したチャンネルごとの測定値を測定値バイナリに書き込みます
        /// 測定値バイナリはチャンネルのメタデータからたどれる位置にある必要があります
        /// </summary>
        /// <param name="fileData"></param>
        /// <returns></returns>
        public bool CreateChannelMeasurementData(FileGroupData.FileData fileData
                                                , Dictionary<string, ChannelMeta> channels
                                                , Dictionary<string, BinaryWriter> writers
                                                , FileImportCommon commHeader
                                                , bool commError
                                                , bool isDirectImport
                                                , bool isSameFileImport)
        {
            // Reads the file's samples again, writes each channel's values as raw bytes to the
            // writer under that channel's key, and accumulates min, max, sum and counts per
            // channel before handing them to ApplyUpperLowerStatisticsToChannelMetaData. Any
            // failure, including cancellation through CancelToken, ends in the catch and returns
            // false, so the caller sees no exception.
            try
            {
                //ini
                if (fileData.Extension == ".ini")
                {
                    // The ini settings are parsed again here because commHeader is only produced
                    // for binary files.
                    FileImportLR5000 ini = new FileImportLR5000(fileData.FilePath, ".ini", out bool iniError);
                    if (iniError) return false;

                    // channelNames follows the key order of channels and holds each channel's
                    // _DefaultName. It is passed to the reader, and each returned record is then
                    // indexed by those same names.
                    List<string> channelNames = new List<string>();
                    foreach (string idName in channels.Keys.ToList())
                    {
                        string chName = channels[idName]._DefaultName;
                        channelNames.Add(chName);
                    }
                    // Per-channel accumulators, keyed by channel key. The maxima start at
                    // float.MinValue and the minima at float.MaxValue, the opposite extremes. The
                    // Org variants are a second set passed alongside the special-value table.
                    Dictionary<string, float> maxValues = channels.ToDictionary(k => k.Key, v => float.MinValue);
                    Dictionary<string, float> minValues = channels.ToDictionary(k => k.Key, v => float.MaxValue);
                    Dictionary<string, double> sumValues = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, long> countValues = channels.ToDictionary(k => k.Key, v => 0L);
                    Dictionary<string, long> countValuesOrg = channels.ToDictionary(k => k.Key, v => 0L);

                    Dictionary<string, float> maxValuesOrg = channels.ToDictionary(k => k.Key, v => float.MinValue);
                    Dictionary<string, float> minValuesOrg = channels.ToDictionary(k => k.Key, v => float.MaxValue);
                    Dictionary<string, double> sumValuesOrg = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, long> validSumValues = channels.ToDictionary(k => k.Key, v => 0L);

                    Dictionary<string, Dictionary<ImportConstant.SpecialValueType, float>> specialValueCache_Float = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, float>>();
                    // Each channel's special-value texts are parsed once into floats, keyed by
                    // kind, so the per-record loop does a lookup instead of parsing. Kinds missing
                    // from LoggerConstant.ValueTypeSpecial are skipped. Two texts mapping to the
                    // same kind throw on Add, which ends the import with false.
                    foreach (var idName in channels.Keys.ToList())
                    {
                        var kvpSpecialValue_Float = new Dictionary<ImportConstant.SpecialValueType, float>();
                        var specialValueType_Float = ImportConstant.SpecialValueType.OVER;
                        foreach (var kvpcHeader in channels[idName]._SpecialValues)
                        {
                            if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvpcHeader.Value))
                            {
                                specialValueType_Float = LoggerConstant.ValueTypeSpecial[kvpcHeader.Value];
                                kvpSpecialValue_Float.Add(specialValueType_Float, float.Parse(kvpcHeader.Key, NumberStyles.Float, CultureInfo.InvariantCulture));
                            }

                        }
                        specialValueCache_Float.Add(idName, kvpSpecialValue_Float);
                    }


                    Dictionary<ImportConstant.SpecialValueType, float> spec = new Dictionary<ImportConstant.SpecialValueType, float>();

                    long dataCount = 0;
                    int beforePercent = 0;
                    Dictionary<string, float> dataDict = null;

                    // The data root is the part of the ini path before its SET\Module folder. The
                    // search runs on a lower-cased, backslash-normalised copy whose characters
                    // line up with the original up to that folder, so the index can cut the
                    // original string; for C:\data\SET\Module\m1.ini the root is C:\data. Without
                    // that folder the index is -1 and Substring throws.
                    int foldStart = fileData.FilePath.Replace(Path.DirectorySeparatorChar, '\\').ToLowerInvariant().Replace(".ini", string.Empty).LastIndexOf("\\set\\module\\");
                    string binFolderPath = fileData.FilePath.Substring(0, foldStart);
                    long counter = 0;
                    // One day file is read per day index, from BinExistTop_Use for BinExistNum_Use
                    // days, dated from the first-data time. The file is expected at
                    // root\Y<yyyy>_<MM>\D<dd>_<serial>_<logger id>.bin, with the logger id padded
                    // to three digits, so "7" becomes "007".
                    for (int dayIndex = ini.Header.BinExistTop_Use; dayIndex < ini.Header.BinExistTop_Use + ini.Header.BinExistNum_Use; dayIndex++)
                    {
                        DateTime targetDateTime = ini.Header.IniFirstDataTimeString_Use.AddDays(dayIndex);
                        string folderName = "Y" + targetDateTime.ToString("yyyy", CultureInfo.InvariantCulture) + "_" + targetDateTime.ToString("MM");
                        string binFileName = "D" + targetDateTime.ToString("dd") + "_" + ini.Header.IniSerialNumberString_Use + "_" + ini.Header.IniLoggerIdString_Use.PadLeft(3, '0');
                        string binFile = Path.Combine(binFolderPath, folderName, binFileName + ".bin");
                        if (File.Exists(binFile))
                        {
                            FileStream binFs = new FileStream(binFile, FileMode.Open, FileAccess.Read, FileShare.Read);
                            BinaryReader binBr = new BinaryReader(binFs);
                            // The first 24 bytes are a header. Two unsigned 32-bit values at
                            // offsets 4 and 8, read in the machine's byte order, give the first
                            // and latest tick, and the reader is left at byte 24, where the
                            // records begin.
                            byte[] binBytes = binBr.ReadBytes(24);
                            uint iniFirstDataTick_Bin = BitConverter.ToUInt32(binBytes, 4);
                            uint iniLatestDataTick_Bin = BitConverter.ToUInt32(binBytes, 8);
                            int intervalTimeSec = ini.Header.BinIntervalSec_Use;
                            int iniLoadCount = 0;
                            //小刻みの場合は-1が来るので逆演算する
                            if (intervalTimeSec == -1)
                            {
                                iniLoadCount = (int)(iniLatestDataTick_Bin - iniFirstDataTick_Bin) * 2 + 2;
                            }
                            else
                            {
                                iniLoadCount = (int)((iniLatestDataTick_Bin - iniFirstDataTick_Bin) / intervalTimeSec) + 1;
                            }
                            for (int loadIndex = 0; loadIndex < iniLoadCount; loadIndex++)
                            {
                                // counter runs across all day files rather than restarting per
                                // file. The loop stops early when the reader returns null.
                                if ((dataDict = ini.GetDataLR5000(binBr, counter++, channelNames)) == null) //EOF
                                {
                                    break;
                                }
                                // Cancellation is checked once per record, before any channel of
                                // that record is written, so it cannot stop a record half written.
                                // The resulting exception becomes false in the outer catch.
                                CancelToken.ThrowIfCancellationRequested();
                                foreach (string idNameKey in channels.Keys.ToList())
                                {
                                    string chDefaultName = channels[idNameKey]._DefaultName;
                                    // Every key in channels needs both a value in the record under
                                    // its _DefaultName and a writer; a missing one throws
                                    // KeyNotFoundException and ends the import with false. Each
                                    // value is written as four bytes.
                                    float value = dataDict[chDefaultName];
                                    BinaryWriter writer = writers[idNameKey];
                                    spec = specialValueCache_Float[idNameKey];
                                    ProcessStatistics(idNameKey, value, dataCount
                                                    , validSumValues, maxValues, minValues, sumValues, countValues, countValuesOrg
                                                    , spec, maxValuesOrg, minValuesOrg, sumValuesOrg);
                                    writer.Write(BitConverter.GetBytes(value));
                                }
                                // Progress counts records, not channel values, against
                                // fileData.DataCount. An event is raised only when ProgressBase
                                // reports a higher percentage than the last one raised.
                                dataCount++;

                                var prog = new BRILAVEL.GENNECT.One.TimeSeries.Import.Model.ProgressBase(dataCount, fileData.DataCount);
                                if (prog.IsPercentIncreased(beforePercent))
                                {
                                    RaiseProgressChangedEvent(new BRILAVEL.GENNECT.One.TimeSeries.Import.Model.ProgressWithIdentifierEventArgs(fileData, prog.Done, prog.Total));
                                    beforePercent = prog.Percent;
                                }
                            }
                            binBr.Close();
                            binFs.Close();
                        }
                        else
                        {
                            // A missing day file ends the import with false. If any record was
                            // read before that, the statistics gathered so far are still stored in
                            // the metadata and in AverageValidCount.
                            if (counter != 0)
                            {
                                ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                                          , maxValues, minValues, sumValues, countValues, countValuesOrg
                                                                          , maxValuesOrg, minValuesOrg);
                                fileData.AverageValidCount = validSumValues;
                            }
                            return false;
                        }
                    }
                    // Reached after every day file was found. The statistics are stored once, at
                    // the end.
                    ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                              , maxValues, minValues, sumValues, countValues, countValuesOrg
                                                              , maxValuesOrg, minValuesOrg);
                    fileData.AverageValidCount = validSumValues;
                }
                else if (fileData.Extension == ".MEM" || fileData.Extension == ".REC" || fileData.Extension == ".BIN")
                {
                    // The header parsed by CreateFileData is reused when given. A null header
                    // makes this method parse the file itself, and in both cases the error flag
                    // decides whether to go on.
                    FileImportCommon mem = commHeader;
                    bool memError = commError;
                    if (mem == null)
                    {
                        mem = new FileImportCommon(fileData.FilePath, fileData.Extension, out bool tempError, isDirectImport);
                        memError = tempError;
                    }
                    if (memError) return false;

                    List<string> channelNames = new List<string>();
                    foreach (string chName in channels.Keys.ToList())
                    {
                        string dataTxt = channels[chName]._DefaultName;
                        channelNames.Add(dataTxt);
                    }
                    // One min/max pair per numeric type and per channel, because ProcessStatistics
                    // and ApplyUpperLowerStatisticsToChannelMetaData receive the dictionaries of
                    // the type being read. Signed types start at their extremes, while unsigned
                    // maxima start at 0. sumValues_Double is a single running sum shared by every
                    // type, and each type has its own Org sum.
                    Dictionary<string, double> maxValues_Double = channels.ToDictionary(k => k.Key, v => double.MinValue);
                    Dictionary<string, double> minValues_Double = channels.ToDictionary(k => k.Key, v => double.MaxValue);
                    Dictionary<string, double> sumValues_Double = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, float> maxValues_Float = channels.ToDictionary(k => k.Key, v => float.MinValue);
                    Dictionary<string, float> minValues_Float = channels.ToDictionary(k => k.Key, v => float.MaxValue);
                    Dictionary<string, long> maxValues_Long = channels.ToDictionary(k => k.Key, v => long.MinValue);
                    Dictionary<string, long> minValues_Long = channels.ToDictionary(k => k.Key, v => long.MaxValue);
                    Dictionary<string, ulong> maxValues_ULong = channels.ToDictionary(k => k.Key, v => (ulong)0);
                    Dictionary<string, ulong> minValues_ULong = channels.ToDictionary(k => k.Key, v => ulong.MaxValue);
                    Dictionary<string, int> maxValues_Int = channels.ToDictionary(k => k.Key, v => int.MinValue);
                    Dictionary<string, int> minValues_Int = channels.ToDictionary(k => k.Key, v => int.MaxValue);
                    Dictionary<string, uint> maxValues_UInt = channels.ToDictionary(k => k.Key, v => (uint)0);
                    Dictionary<string, uint> minValues_UInt = channels.ToDictionary(k => k.Key, v => uint.MaxValue);
                    Dictionary<string, short> maxValues_Short = channels.ToDictionary(k => k.Key, v => short.MinValue);
                    Dictionary<string, short> minValues_Short = channels.ToDictionary(k => k.Key, v => short.MaxValue);
                    Dictionary<string, ushort> maxValues_UShort = channels.ToDictionary(k => k.Key, v => (ushort)0);
                    Dictionary<string, ushort> minValues_UShort = channels.ToDictionary(k => k.Key, v => ushort.MaxValue);
                    Dictionary<string, long> countValues = channels.ToDictionary(k => k.Key, v => 0L);
                    Dictionary<string, long> countValuesOrg = channels.ToDictionary(k => k.Key, v => 0L);
                    Dictionary<string, double> maxValuesOrg_Double = channels.ToDictionary(k => k.Key, v => double.MinValue);
                    Dictionary<string, double> minValuesOrg_Double = channels.ToDictionary(k => k.Key, v => double.MaxValue);
                    Dictionary<string, float> maxValuesOrg_Float = channels.ToDictionary(k => k.Key, v => float.MinValue);
                    Dictionary<string, float> minValuesOrg_Float = channels.ToDictionary(k => k.Key, v => float.MaxValue);
                    Dictionary<string, long> maxValuesOrg_Long = channels.ToDictionary(k => k.Key, v => long.MinValue);
                    Dictionary<string, long> minValuesOrg_Long = channels.ToDictionary(k => k.Key, v => long.MaxValue);
                    Dictionary<string, ulong> maxValuesOrg_ULong = channels.ToDictionary(k => k.Key, v => (ulong)0);
                    Dictionary<string, ulong> minValuesOrg_ULong = channels.ToDictionary(k => k.Key, v => ulong.MaxValue);
                    Dictionary<string, int> maxValuesOrg_Int = channels.ToDictionary(k => k.Key, v => int.MinValue);
                    Dictionary<string, int> minValuesOrg_Int = channels.ToDictionary(k => k.Key, v => int.MaxValue);
                    Dictionary<string, uint> maxValuesOrg_UInt = channels.ToDictionary(k => k.Key, v => (uint)0);
                    Dictionary<string, uint> minValuesOrg_UInt = channels.ToDictionary(k => k.Key, v => uint.MaxValue);
                    Dictionary<string, short> maxValuesOrg_Short = channels.ToDictionary(k => k.Key, v => short.MinValue);
                    Dictionary<string, short> minValuesOrg_Short = channels.ToDictionary(k => k.Key, v => short.MaxValue);
                    Dictionary<string, ushort> maxValuesOrg_UShort = channels.ToDictionary(k => k.Key, v => (ushort)0);
                    Dictionary<string, ushort> minValuesOrg_UShort = channels.ToDictionary(k => k.Key, v => ushort.MaxValue);
                    Dictionary<string, double> sumValuesOrg_Double = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, double> sumValuesOrg_Float = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, double> sumValuesOrg_Long = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, double> sumValuesOrg_ULong = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, double> sumValuesOrg_Int = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, double> sumValuesOrg_UInt = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, double> sumValuesOrg_Short = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, double> sumValuesOrg_UShort = channels.ToDictionary(k => k.Key, v => 0.0);
                    Dictionary<string, long> validSumValues = channels.ToDictionary(k => k.Key, v => 0L);

                    // Only the cache of the channel's declared _ValueType gets an entry for that
                    // channel, and an unrecognised type gets none. During reading the cache is
                    // picked by the type tag the reader reports, so the tag and _ValueType must
                    // agree; otherwise the lookup throws and the method returns false.
                    Dictionary<string, Dictionary<ImportConstant.SpecialValueType, double>> specialValueCache_Double = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, double>>();
                    Dictionary<string, Dictionary<ImportConstant.SpecialValueType, float>> specialValueCache_Float = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, float>>();
                    Dictionary<string, Dictionary<ImportConstant.SpecialValueType, long>> specialValueCache_Long = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, long>>();
                    Dictionary<string, Dictionary<ImportConstant.SpecialValueType, ulong>> specialValueCache_ULong = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, ulong>>();
                    Dictionary<string, Dictionary<ImportConstant.SpecialValueType, int>> specialValueCache_Int = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, int>>();
                    Dictionary<string, Dictionary<ImportConstant.SpecialValueType, uint>> specialValueCache_UInt = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, uint>>();
                    Dictionary<string, Dictionary<ImportConstant.SpecialValueType, short>> specialValueCache_Short = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, short>>();
                    Dictionary<string, Dictionary<ImportConstant.SpecialValueType, ushort>> specialValueCache_UShort = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, ushort>>();
                    foreach (var idName in channels.Keys.ToList())
                    {
                        var kvpSpecialValue_Double = new Dictionary<ImportConstant.SpecialValueType, double>();
                        var kvpSpecialValue_Float = new Dictionary<ImportConstant.SpecialValueType, float>();
                        var kvpSpecialValue_Long = new Dictionary<ImportConstant.SpecialValueType, long>();
                        var kvpSpecialValue_ULong = new Dictionary<ImportConstant.SpecialValueType, ulong>();
                        var kvpSpecialValue_Int = new Dictionary<ImportConstant.SpecialValueType, int>();
                        var kvpSpecialValue_UInt = new Dictionary<ImportConstant.SpecialValueType, uint>();
                        var kvpSpecialValue_Short = new Dictionary<ImportConstant.SpecialValueType, short>();
                        var kvpSpecialValue_UShort = new Dictionary<ImportConstant.SpecialValueType, ushort>();
                        var specialValueType_Analoge = ImportConstant.SpecialValueType.OVER;
                        if (channels[idName]._Data._ValueType == ImportConstant.TypeDouble)
                        {
                            foreach (KeyValuePair<string, string> kvpcHeader in channels[idName]._SpecialValues)
                            {
                                if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvpcHeader.Value))
                                {
                                    specialValueType_Analoge = LoggerConstant.ValueTypeSpecial[kvpcHeader.Value];
                                    kvpSpecialValue_Double.Add(specialValueType_Analoge, double.Parse(kvpcHeader.Key, NumberStyles.Float, CultureInfo.InvariantCulture));
                                }
                            }
                            specialValueCache_Double.Add(idName, kvpSpecialValue_Double);
                        }
                        else if (channels[idName]._Data._ValueType == ImportConstant.TypeFloat)
                        {
                            foreach (KeyValuePair<string, string> kvpcHeader in channels[idName]._SpecialValues)
                            {
                                if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvpcHeader.Value))
                                {
                                    specialValueType_Analoge = LoggerConstant.ValueTypeSpecial[kvpcHeader.Value];
                                    kvpSpecialValue_Float.Add(specialValueType_Analoge, float.Parse(kvpcHeader.Key, NumberStyles.Float, CultureInfo.InvariantCulture));
                                }
                            }
                            specialValueCache_Float.Add(idName, kvpSpecialValue_Float);
                        }
                        else if (channels[idName]._Data._ValueType == ImportConstant.TypeLong)
                        {
                            foreach (KeyValuePair<string, string> kvpcHeader in channels[idName]._SpecialValues)
                            {
                                if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvpcHeader.Value))
                                {
                                    specialValueType_Analoge = LoggerConstant.ValueTypeSpecial[kvpcHeader.Value];
                                    kvpSpecialValue_Long.Add(specialValueType_Analoge, long.Parse(kvpcHeader.Key, NumberStyles.Float, CultureInfo.InvariantCulture));
                                }
                            }
                            specialValueCache_Long.Add(idName, kvpSpecialValue_Long);
                        }
                        else if (channels[idName]._Data._ValueType == ImportConstant.TypeUlong)
                        {
                            foreach (KeyValuePair<string, string> kvpcHeader in channels[idName]._SpecialValues)
                            {
                                if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvpcHeader.Value))
                                {
                                    specialValueType_Analoge = LoggerConstant.ValueTypeSpecial[kvpcHeader.Value];
                                    kvpSpecialValue_ULong.Add(specialValueType_Analoge, ulong.Parse(kvpcHeader.Key, NumberStyles.Float, CultureInfo.InvariantCulture));
                                }
                            }
                            specialValueCache_ULong.Add(idName, kvpSpecialValue_ULong);
                        }
                        else if (channels[idName]._Data._ValueType == ImportConstant.TypeInt)
                        {
                            foreach (KeyValuePair<string, string> kvpcHeader in channels[idName]._SpecialValues)
                            {
                                if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvpcHeader.Value))
                                {
                                    specialValueType_Analoge = LoggerConstant.ValueTypeSpecial[kvpcHeader.Value];
                                    kvpSpecialValue_Int.Add(specialValueType_Analoge, int.Parse(kvpcHeader.Key, NumberStyles.Float, CultureInfo.InvariantCulture));
                                }
                            }
                            specialValueCache_Int.Add(idName, kvpSpecialValue_Int);
                        }
                        else if (channels[idName]._Data._ValueType == ImportConstant.TypeUint)
                        {
                            foreach (KeyValuePair<string, string> kvpcHeader in channels[idName]._SpecialValues)
                            {
                                if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvpcHeader.Value))
                                {
                                    specialValueType_Analoge = LoggerConstant.ValueTypeSpecial[kvpcHeader.Value];
                                    kvpSpecialValue_UInt.Add(specialValueType_Analoge, uint.Parse(kvpcHeader.Key, NumberStyles.Float, CultureInfo.InvariantCulture));
                                }
                            }
                            specialValueCache_UInt.Add(idName, kvpSpecialValue_UInt);
                        }
                        else if (channels[idName]._Data._ValueType == ImportConstant.TypeShort)
                        {
                            foreach (KeyValuePair<string, string> kvpcHeader in channels[idName]._SpecialValues)
                            {
                                if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvpcHeader.Value))
                                {
                                    specialValueType_Analoge = LoggerConstant.ValueTypeSpecial[kvpcHeader.Value];
                                    kvpSpecialValue_Short.Add(specialValueType_Analoge, short.Parse(kvpcHeader.Key, NumberStyles.Float, CultureInfo.InvariantCulture));
                                }
                            }
                            specialValueCache_Short.Add(idName, kvpSpecialValue_Short);
                        }
                        else if (channels[idName]._Data._ValueType == ImportConstant.TypeUshort)
                        {
                            foreach (KeyValuePair<string, string> kvpcHeader in channels[idName]._SpecialValues)
                            {
                                if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvpcHeader.Value))
                                {
                                    specialValueType_Analoge = LoggerConstant.ValueTypeSpecial[kvpcHeader.Value];
                                    kvpSpecialValue_UShort.Add(specialValueType_Analoge, ushort.Parse(kvpcHeader.Key, NumberStyles.Float, CultureInfo.InvariantCulture));
                                }
                            }
                            specialValueCache_UShort.Add(idName, kvpSpecialValue_UShort);
                        }
                    }

                    Dictionary<ImportConstant.SpecialValueType, double> spec_Double = new Dictionary<ImportConstant.SpecialValueType, double>();
                    Dictionary<ImportConstant.SpecialValueType, float> spec_Float = new Dictionary<ImportConstant.SpecialValueType, float>();
                    Dictionary<ImportConstant.SpecialValueType, long> spec_Long = new Dictionary<ImportConstant.SpecialValueType, long>();
                    Dictionary<ImportConstant.SpecialValueType, ulong> spec_ULong = new Dictionary<ImportConstant.SpecialValueType, ulong>();
                    Dictionary<ImportConstant.SpecialValueType, int> spec_Int = new Dictionary<ImportConstant.SpecialValueType, int>();
                    Dictionary<ImportConstant.SpecialValueType, uint> spec_UInt = new Dictionary<ImportConstant.SpecialValueType, uint>();
                    Dictionary<ImportConstant.SpecialValueType, short> spec_Short = new Dictionary<ImportConstant.SpecialValueType, short>();
                    Dictionary<ImportConstant.SpecialValueType, ushort> spec_UShort = new Dictionary<ImportConstant.SpecialValueType, ushort>();

                    long VALID_COUNT = 0;
                    int beforePercent = 0;

                    Dictionary<string, FileImportCommon.ChDataNew> dataDict = null;
                    long position = 0;

                    if (File.Exists(fileData.FilePath))
                    {
                        FileStream fs = new FileStream(fileData.FilePath, FileMode.Open, FileAccess.Read, FileShare.Read);
                        BinaryReader br = new BinaryReader(fs);
                        // Reading starts at the wave-data address from the header, so bytes before
                        // it are not visited by this loop.
                        br.BaseStream.Seek(mem.Header.SectionDataWaveAddress_Use, SeekOrigin.Begin);

                        // In ENVELOPE mode each sample position holds ChEnvelopeUnitInt_Use
                        // sub-records, read one by one with index j. Other modes read one
                        // sub-record per position.
                        int envelopeCount = 1;
                        if (mem.Header.ChDataMode_Use == "ENVELOPE")
                        {
                            //エンベロープ型の場合
                            envelopeCount = mem.Header.ChEnvelopeUnitInt_Use;
                        }

                        for (long idx = 0; idx < mem.Header.DataNumLong_Use; idx++)
                        {
                            for (int j = 0; j < envelopeCount; j++)
                            {
                                // A null result ends only the sub-record loop for this position.
                                // The outer loop still advances position and continues with the
                                // next one.
                                if ((dataDict = mem.GetDataCommon(br, position, j, channelNames)) == null) break;
                                CancelToken.ThrowIfCancellationRequested();

                                foreach (string idName in channels.Keys.ToList())
                                {
                                    string chName = channels[idName]._DefaultName;
                                    BinaryWriter writer = null;
                                    // A channel without a writer is still read and counted in the
                                    // statistics; only the write is skipped for it.
                                    if (writers.ContainsKey(idName)) writer = writers[idName];

                                    //BLOCK計測の場合は、チャンネルの測定値数を超えた位置の測定値，Statisticいずれも追記しない
                                    if (mem.Header.DataArrangementString_Use == "BLOCK"
                                        && channels[idName]._Data._Count != 0
                                        && position > (channels[idName]._Data._Count - 1)) continue;

                                    // The reader's own type tag picks the branch, the cast and the
                                    // dictionaries used. Each value is written with BitConverter
                                    // in its native width, such as 8 bytes for double and 2 for
                                    // short. A tag matching no branch leaves that channel without
                                    // a value or statistics for this sub-record.
                                    string dataKey = dataDict[chName].StrType;
                                    if (dataKey == LoggerConstant.TypeDouble_1_2)
                                    {
                                        double vv_double = (double)dataDict[chName].ObjectData;
                                        spec_Double = specialValueCache_Double[idName];
                                        // In ENVELOPE mode the sample index passed on is
                                        // VALID_COUNT / 2 with integer division, so sub-records 6
                                        // and 7 both report 3. Other modes pass VALID_COUNT
                                        // itself.
                                        if (mem.Header.ChDataMode_Use == "ENVELOPE")
                                        {
                                            ProcessStatistics(idName, vv_double, VALID_COUNT / 2
                                                            , validSumValues, maxValues_Double, minValues_Double, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Double, maxValuesOrg_Double, minValuesOrg_Double, sumValuesOrg_Double);
                                        }
                                        else
                                        {
                                            ProcessStatistics(idName, vv_double, VALID_COUNT
                                                            , validSumValues, maxValues_Double, minValues_Double, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Double, maxValuesOrg_Double, minValuesOrg_Double, sumValuesOrg_Double);
                                        }
                                        if (writer != null)
                                        {
                                            writer.Write(BitConverter.GetBytes(vv_double));
                                        }
                                    }
                                    else if (dataKey == LoggerConstant.TypeFloat_1_2)
                                    {
                                        float vv_float = (float)dataDict[chName].ObjectData;
                                        spec_Float = specialValueCache_Float[idName];
                                        if (mem.Header.ChDataMode_Use == "ENVELOPE")
                                        {
                                            ProcessStatistics(idName, vv_float, VALID_COUNT / 2
                                                            , validSumValues, maxValues_Float, minValues_Float, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Float, maxValuesOrg_Float, minValuesOrg_Float, sumValuesOrg_Float);
                                        }
                                        else
                                        {
                                            ProcessStatistics(idName, vv_float, VALID_COUNT
                                                            , validSumValues, maxValues_Float, minValues_Float, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Float, maxValuesOrg_Float, minValuesOrg_Float, sumValuesOrg_Float);
                                        }
                                        if (writer != null)
                                        {
                                            writer.Write(BitConverter.GetBytes(vv_float));
                                        }
                                    }
                                    else if (dataKey == LoggerConstant.TypeLong_1_2)
                                    {
                                        long vv_long = (long)dataDict[chName].ObjectData;
                                        spec_Long = specialValueCache_Long[idName];
                                        if (mem.Header.ChDataMode_Use == "ENVELOPE")
                                        {
                                            ProcessStatistics(idName, vv_long, VALID_COUNT / 2
                                                            , validSumValues, maxValues_Long, minValues_Long, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Long, maxValuesOrg_Long, minValuesOrg_Long, sumValuesOrg_Long);
                                        }
                                        else
                                        {
                                            ProcessStatistics(idName, vv_long, VALID_COUNT
                                                            , validSumValues, maxValues_Long, minValues_Long, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Long, maxValuesOrg_Long, minValuesOrg_Long, sumValuesOrg_Long);
                                        }
                                        if (writer != null)
                                        {
                                            writer.Write(BitConverter.GetBytes(vv_long));
                                        }
                                    }
                                    else if (dataKey == LoggerConstant.TypeUlong_1_2)
                                    {
                                        ulong vv_Ulong = (ulong)dataDict[chName].ObjectData;
                                        spec_ULong = specialValueCache_ULong[idName];
                                        if (mem.Header.ChDataMode_Use == "ENVELOPE")
                                        {
                                            ProcessStatistics(idName, vv_Ulong, VALID_COUNT / 2
                                                            , validSumValues, maxValues_ULong, minValues_ULong, sumValues_Double, countValues, countValuesOrg
                                                            , spec_ULong, maxValuesOrg_ULong, minValuesOrg_ULong, sumValuesOrg_ULong);
                                        }
                                        else
                                        {
                                            ProcessStatistics(idName, vv_Ulong, VALID_COUNT
                                                            , validSumValues, maxValues_ULong, minValues_ULong, sumValues_Double, countValues, countValuesOrg
                                                            , spec_ULong, maxValuesOrg_ULong, minValuesOrg_ULong, sumValuesOrg_ULong);
                                        }
                                        if (writer != null)
                                        {
                                            writer.Write(BitConverter.GetBytes(vv_Ulong));
                                        }
                                    }
                                    else if (dataKey == LoggerConstant.TypeInt_1_2)
                                    {
                                        int vv = (int)dataDict[chName].ObjectData;
                                        spec_Int = specialValueCache_Int[idName];
                                        if (mem.Header.ChDataMode_Use == "ENVELOPE")
                                        {
                                            ProcessStatistics(idName, vv, VALID_COUNT / 2
                                                            , validSumValues, maxValues_Int, minValues_Int, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Int, maxValuesOrg_Int, minValuesOrg_Int, sumValuesOrg_Int);
                                        }
                                        else
                                        {
                                            ProcessStatistics(idName, vv, VALID_COUNT
                                                            , validSumValues, maxValues_Int, minValues_Int, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Int, maxValuesOrg_Int, minValuesOrg_Int, sumValuesOrg_Int);
                                        }
                                        if (writer != null)
                                        {
                                            writer.Write(BitConverter.GetBytes(vv));
                                        }
                                    }
                                    else if (dataKey == LoggerConstant.TypeUint_1_2)
                                    {
                                        uint vv = (uint)dataDict[chName].ObjectData;
                                        spec_UInt = specialValueCache_UInt[idName];
                                        if (mem.Header.ChDataMode_Use == "ENVELOPE")
                                        {
                                            ProcessStatistics(idName, vv, VALID_COUNT / 2
                                                            , validSumValues, maxValues_UInt, minValues_UInt, sumValues_Double, countValues, countValuesOrg
                                                            , spec_UInt, maxValuesOrg_UInt, minValuesOrg_UInt, sumValuesOrg_UInt);
                                        }
                                        else
                                        {
                                            ProcessStatistics(idName, vv, VALID_COUNT
                                                            , validSumValues, maxValues_UInt, minValues_UInt, sumValues_Double, countValues, countValuesOrg
                                                            , spec_UInt, maxValuesOrg_UInt, minValuesOrg_UInt, sumValuesOrg_UInt);
                                        }
                                        if (writer != null)
                                        {
                                            writer.Write(BitConverter.GetBytes(vv));
                                        }
                                    }
                                    else if (dataKey == LoggerConstant.TypeShort_1_2)
                                    {
                                        short vv = (short)dataDict[chName].ObjectData;
                                        spec_Short = specialValueCache_Short[idName];
                                        if (mem.Header.ChDataMode_Use == "ENVELOPE")
                                        {
                                            ProcessStatistics(idName, vv, VALID_COUNT / 2
                                                            , validSumValues, maxValues_Short, minValues_Short, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Short, maxValuesOrg_Short, minValuesOrg_Short, sumValuesOrg_Short);
                                        }
                                        else
                                        {
                                            ProcessStatistics(idName, vv, VALID_COUNT
                                                            , validSumValues, maxValues_Short, minValues_Short, sumValues_Double, countValues, countValuesOrg
                                                            , spec_Short, maxValuesOrg_Short, minValuesOrg_Short, sumValuesOrg_Short);
                                        }
                                        if (writer != null)
                                        {
                                            writer.Write(BitConverter.GetBytes(vv));
                                        }
                                    }
                                    else if (dataKey == LoggerConstant.TypeUshort_1_2)
                                    {
                                        ushort vv = (ushort)dataDict[chName].ObjectData;
                                        spec_UShort = specialValueCache_UShort[idName];
                                        if (mem.Header.ChDataMode_Use == "ENVELOPE")
                                        {
                                            ProcessStatistics(idName, vv, VALID_COUNT / 2
                                                            , validSumValues, maxValues_UShort, minValues_UShort, sumValues_Double, countValues, countValuesOrg
                                                            , spec_UShort, maxValuesOrg_UShort, minValuesOrg_UShort, sumValuesOrg_UShort);
                                        }
                                        else
                                        {
                                            ProcessStatistics(idName, vv, VALID_COUNT
                                                            , validSumValues, maxValues_UShort, minValues_UShort, sumValues_Double, countValues, countValuesOrg
                                                            , spec_UShort, maxValuesOrg_UShort, minValuesOrg_UShort, sumValuesOrg_UShort);
                                        }
                                        if (writer != null)
                                        {
                                            writer.Write(BitConverter.GetBytes(vv));
                                        }
                                    }
                                }
                                // VALID_COUNT rises once per sub-record read, for all channels
                                // together, and drives progress against fileData.DataCount.
                                VALID_COUNT++;

                                var prog = new BRILAVEL.GENNECT.One.TimeSeries.Import.Model.ProgressBase(VALID_COUNT, fileData.DataCount);
                                if (prog.IsPercentIncreased(beforePercent))
                                {
                                    RaiseProgressChangedEvent(new BRILAVEL.GENNECT.One.TimeSeries.Import.Model.ProgressWithIdentifierEventArgs(fileData, prog.Done, prog.Total));
                                    beforePercent = prog.Percent;
                                }
                            }
                            // position rises once per outer sample, whether or not all of its
                            // sub-records could be read.
                            position++;
                        }
                        // The statistics are applied once per value type. Each call gets the same
                        // channels, counts and shared double sum, but that type's own min and max
                        // dictionaries.
                        ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                                  , maxValues_Double, minValues_Double, sumValues_Double, countValues, countValuesOrg
                                                                  , maxValuesOrg_Double, minValuesOrg_Double);
                        ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                                  , maxValues_Float, minValues_Float, sumValues_Double, countValues, countValuesOrg
                                                                  , maxValuesOrg_Float, minValuesOrg_Float);
                        ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                                  , maxValues_Long, minValues_Long, sumValues_Double, countValues, countValuesOrg
                                                                  , maxValuesOrg_Long, minValuesOrg_Long);
                        ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                                  , maxValues_ULong, minValues_ULong, sumValues_Double, countValues, countValuesOrg
                                                                  , maxValuesOrg_ULong, minValuesOrg_ULong);
                        ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                                  , maxValues_Int, minValues_Int, sumValues_Double, countValues, countValuesOrg
                                                                  , maxValuesOrg_Int, minValuesOrg_Int);
                        ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                                  , maxValues_UInt, minValues_UInt, sumValues_Double, countValues, countValuesOrg
                                                                  , maxValuesOrg_UInt, minValuesOrg_UInt);
                        ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                                  , maxValues_Short, minValues_Short, sumValues_Double, countValues, countValuesOrg
                                                                  , maxValuesOrg_Short, minValuesOrg_Short);
                        ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                                  , maxValues_UShort, minValues_UShort, sumValues_Double, countValues, countValuesOrg
                                                                  , maxValuesOrg_UShort, minValuesOrg_UShort);
                        // AverageValidCount receives the validSumValues dictionary that was passed
                        // to every ProcessStatistics call above.
                        fileData.AverageValidCount = validSumValues;
                        br.Close();
                        fs.Close();
                    }
                    else
                    {
                        // When the file no longer exists, the method returns false before any
                        // value is written or any statistic is stored.
                        return false;
                    }
                }
                else
                {
                    // Any other Extension value returns false without reading anything.
                    return false;
                }
                return true;
            }
            catch (Exception)
            {
                // All exceptions become false, including cancellation, parse errors and missing
                // dictionary keys. Values already written to the writers are not removed.
                return false;
            }
        }
        /// <summary>
        /// フィルターを複製します
        /// </summary>
        /// <param name="other">複製元のフィルター</param>
        /// <returns>複製したフィルター</returns>
        public IFilter Clone(IFilter other)
        {
            // Returns the argument unchanged when it is not a LoggerFilter. Otherwise it makes a
            // shallow copy with MemberwiseClone, so reference-typed members are shared with the
            // source, and sets the copy's CancelToken and Context from the source.
            if (!(other is LoggerFilter concrete))
                return other;

            var cloned = concrete.MemberwiseClone() as LoggerFilter;

            if (cloned == null)
                return other;

            cloned.CancelToken = concrete.CancelToken;
            cloned.Context = concrete.Context;

            return cloned;
        }
        /// <summary>
        /// LR5000 iniファイルからチャネル情報を取得する
        /// </summary>
        /// <param name="ini"></param>
        /// <param name="headerDict"></param>
        /// <returns></returns>
        private List<FileGroupData.ChannelData> GetIniChannels(FileImportLR5000 ini, Dictionary<string, string> headerDict)
        {
            // Builds one float channel per entry of ChannelUnitDict, in enumeration order, using a
            // running index into ChSetArr. The two must list channels in the same order, and a
            // ChSetArr shorter than the dictionary throws.
            List<FileGroupData.ChannelData> chans = new List<FileGroupData.ChannelData>();

            int i = 0;
            foreach (KeyValuePair<string, string> kvp in ini.ChannelUnitDict)
            {
                string unit = kvp.Value;
                var fileDataChannel = new FileGroupData.ChannelData();
                // Display name and IdName both come from the key, because the display-name helper
                // returns the key text unchanged.
                fileDataChannel.DisplayName = GetChannelDisplayNameByIniKey(kvp.Key);
                fileDataChannel.IdName = kvp.Key;
                fileDataChannel.Id = Guid.NewGuid().ToString();

                //ini ファイルはグラフする単位がアナログのみなのでLINEで初期化
                fileDataChannel.PlotType = "LINE";

                fileDataChannel.Unit = unit;
                fileDataChannel.UnitPrefix = ini.Header.ChSetArr[i].IniChanDispExpString_Use;
                fileDataChannel.Model = ini.Header.Model;
                fileDataChannel.Serial = ini.Header.Serial;

                fileDataChannel.Interval = ini.IntervalDouble;

                // Value type and size are fixed as float and 4 bytes, matching the four-byte
                // writes in the ini branch of CreateChannelMeasurementData, while X_VTYP below is
                // taken from the channel settings.
                fileDataChannel.ValueType = ImportConstant.TypeFloat;
                fileDataChannel.ValueSize = 4;

                // Each channel gets its own copy of the file header, so the channel keys added
                // next stay local to it. Add throws if the file header already holds one of these
                // keys, for example a CCOM entry from the device header.
                fileDataChannel.Header = new Dictionary<string, string>(headerDict); //今回の各取込ファイル固有のヘッダ
                fileDataChannel.MeasurementDataCount = ini.DataCount;

                //チャンネル個別ヘッダ
                fileDataChannel.Internal = new Dictionary<string, object>();

                fileDataChannel.Header.Add("LAB2", ini.Header.ChSetArr[i].IniChanChComment_Use);
                fileDataChannel.Header.Add("LAB3", ini.Header.ChSetArr[i].IniChanChKind_Use);
                fileDataChannel.Header.Add("CCOM", ini.Header.ChSetArr[i].IniChanChComment_Use);
                fileDataChannel.Header.Add("CHUN", ini.Header.ChSetArr[i].IniChanUnitString_Use);
                fileDataChannel.Header.Add("CHDG", ini.Header.ChSetArr[i].IniChanDispChDigitString_Use);
                fileDataChannel.Header.Add("TCOM", ini.Header.IniModuleComment_Use);

                fileDataChannel.Internal.Add("X_VTYP", ini.Header.ChSetArr[i].IniChanChValueType_Use);
                // Every ini channel declares NaN as a NONE special value, which
                // CreateChannelMetaData turns into the NaN text of the channel's value type.
                fileDataChannel.Header.Add("SPCL 1", "NONE,NAN");

                i += 1;
                chans.Add(fileDataChannel);
            }
            return chans;
        }

        /// <summary>
        /// MEM/REC/BINファイルからチャネル情報を取得する
        /// </summary>
        /// <param name="mem"></param>
        /// <param name="headerDict"></param>
        /// <returns></returns>
        private List<FileGroupData.ChannelData> GetMemChannels(FileImportCommon mem
                                                              , Dictionary<string, string> headerDict
                                                              , bool isDirectImport
                                                              , string fileName
                                                              , bool isSameFileImport)
        {
            // Builds one channel per ChannelUnitDict entry, indexing ChSetArr and HeaderChDict
            // with the same running counter, so all three must share the channel order. The
            // Internal entries written here are the ones CreateChannelMetaData copies into the
            // direct-read settings.
            List<FileGroupData.ChannelData> channels = new List<FileGroupData.ChannelData>();

            int i = 0;
            foreach (KeyValuePair<string, string> kvp in mem.ChannelUnitDict)
            {
                string unit = kvp.Value;
                var fileDataChannel = new FileGroupData.ChannelData();
                fileDataChannel.DisplayName = GetChannelDisplayNameByIniKey(kvp.Key);
                fileDataChannel.IdName = kvp.Key;
                fileDataChannel.Id = Guid.NewGuid().ToString();
                // ENVELOPE data maps to the two area plot types, which make CreateChannelMetaData
                // double the element length. Other modes use STEP for logic channels and LINE for
                // the rest.
                if (mem.Header.ChDataMode_Use == "ENVELOPE")
                {
                    if (mem.Header.ChSetArr[i].ChDataTypeString_Use == "LOGIC")
                    {
                        fileDataChannel.PlotType = "STEP_AREA_LOG";
                    }
                    else
                    {
                        fileDataChannel.PlotType = "STEP_AREA_ANA";
                    }
                }
                else
                {
                    if (mem.Header.ChSetArr[i].ChDataTypeString_Use == "LOGIC")
                    {
                        fileDataChannel.PlotType = "STEP";
                    }
                    else
                    {
                        fileDataChannel.PlotType = "LINE";
                    }
                }
                fileDataChannel.Unit = unit;
                fileDataChannel.UnitPrefix = string.Empty;
                fileDataChannel.Model = mem.Header.Model;
                fileDataChannel.Serial = mem.Header.Serial;

                //ブロックで、サンプリング数０以外の場合は、各チャネル毎に間隔を最新化する
                if ((mem.Header.DataArrangementString_Use == "BLOCK") && (mem.Header.ChSetArr[i].ChSamplingDouble_Use != 0))
                {
                    fileDataChannel.Interval = mem.Header.ChSetArr[i].ChSamplingDouble_Use;
                }
                else
                {
                    fileDataChannel.Interval = mem.IntervalDouble;
                }

                fileDataChannel.ValueType = mem.Header.ChSetArr[i].MemChanChValueType_Use;
                fileDataChannel.ValueSize = mem.Header.ChSetArr[i].ChDataSizeInt_Use;
                fileDataChannel.Header = new Dictionary<string, string>(headerDict); //今回の各取込ファイル固有のヘッダ
                // In the same way, a nonzero per-channel block count replaces the file count. It
                // becomes _Data._Count in the metadata, which the reading loop uses to stop
                // writing past the channel's own length.
                if ((mem.Header.DataArrangementString_Use == "BLOCK") && (mem.Header.ChSetArr[i].ChBlockDataNumInt_Use != 0))
                {
                    fileDataChannel.MeasurementDataCount = mem.Header.ChSetArr[i].ChBlockDataNumInt_Use;
                }
                else
                {
                    fileDataChannel.MeasurementDataCount = mem.DataCount;
                }
                //チャンネル個別ヘッダ
                fileDataChannel.Internal = new Dictionary<string, object>();
                // Channel header entries are merged with the indexer, so a channel value overrides
                // a file-level entry with the same key.
                foreach (KeyValuePair<string, string> kvph in mem.Header.HeaderChDict[i])
                {
                    fileDataChannel.Header[kvph.Key] = kvph.Value;
                }
                fileDataChannel.Internal.Add("X_VTYP", mem.Header.ChSetArr[i].MemChanChValueType_Use);
                fileDataChannel.Internal.Add("X_ITYP", mem.Header.IntervalTypeString_Use);
                // isSameFileImport only selects which constant goes into X_CTYP.
                if (isSameFileImport)
                {
                    //単一ファイルの値取得方式指定
                    fileDataChannel.Internal.Add("X_CTYP", Common.Constant.ChannelTypeSameFile);
                }
                else
                {
                    //[ファイル毎]の値取得方式で取り込む指定
                    fileDataChannel.Internal.Add("X_CTYP", Common.Constant.ChannelTypeEachFile);
                }
                //ファイル名を保存
                fileDataChannel.Internal.Add("X_FNAM", fileName);
                // The wave-data start address is stored as text and parsed back with
                // Convert.ToInt32 in CreateChannelMetaData.
                fileDataChannel.Internal.Add("X_TOPP", mem.Header.SectionDataWaveAddress_Use.ToString());
                fileDataChannel.Internal.Add("X_ENDI", mem.Header.DataEndiantString_Use);
                fileDataChannel.Internal.Add("X_CNM1", mem.Header.ChNumMatomeString_Use);
                fileDataChannel.Internal.Add("X_SSIZ", mem.Header.StripeSizeString_Use);
                fileDataChannel.Internal.Add("X_DMOD", mem.Header.ChDataMode_Use);
                //チャンネル番号単位
                fileDataChannel.Internal.Add("X_SOFS", mem.Header.ChSetArr[i].ChStripeOffsetString_Use);
                fileDataChannel.Internal.Add("X_DTYP", mem.Header.ChSetArr[i].ChDataTypeString_Use);
                fileDataChannel.Internal.Add("X_LPOS", mem.Header.ChSetArr[i].ChLogAlmBitPosInt_Use.ToString());
                fileDataChannel.Internal.Add("X_WIRE", mem.Header.WireInfo_Use);
                i += 1;
                channels.Add(fileDataChannel);
            }
            return channels;
        }

        /// <summary>
        /// 取込対象のファイルから識別名（チャンネル名）文字列からチャネルの表示名を返却します
        /// </summary>
        /// <param name="iniKey">識別名（チャンネル名）</param>
        /// <returns></returns>
        private string GetChannelDisplayNameByIniKey(string iniKey)
        {
            // string.Format with a single placeholder returns the key text itself, and an empty
            // string for a null key.
            return (string.Format("{0}", iniKey));
        }

        /// <summary>
        /// Takes the first space-separated word of the name and reports whether channelNames
        /// contains it, returning that word through channelIdName. For example, "CH1 Temp" with a
        /// list holding CH1 gives true and CH1. A name that is empty or only spaces gives false
        /// with an empty out value.
        /// </summary>
        private bool IsContainChannel(List<string> channelNames, string channelDefaultName, out string channelIdName)
        {
            channelIdName = string.Empty;
            string[] nameSplit = channelDefaultName.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            if (nameSplit == null || nameSplit.Count() < 1) return false;
            if (channelNames.Contains(nameSplit[0]))
            {
                channelIdName = nameSplit[0];
                return true;
            }
            return false;
        }
    }
}
