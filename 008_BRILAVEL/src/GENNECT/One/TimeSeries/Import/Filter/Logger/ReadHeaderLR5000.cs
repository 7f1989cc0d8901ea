/*
 * Parses a logger module's binary .ini header and the daily .bin files stored under the same data
 * root, and exposes the decoded values as read-only properties. The constructor does all the work
 * in one pass. It splits the .ini path to get the logger id and the data root, then decodes the
 * fixed-offset module header and one 88-byte block per channel into per-channel objects. Next it
 * walks day by day from the first to the last recorded day, looking for .bin files and summing
 * their record counts. The header of the first .bin found supplies the start time and interval
 * used to compute the overall end time. A missing .ini or any thrown exception is reported only
 * through errorFlag, and the properties keep whatever they held at that point.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    /// <summary>
    /// LR5000系ヘッダ部読み込み用クラス
    /// </summary>
    public class ReadHeaderLR5000
    {
        /// <summary>
        /// 製造社
        /// </summary>
        public string Company { get; private set; }

        /// <summary>
        /// モデル名
        /// </summary>
        public string Model { get; private set; }

        /// <summary>
        /// ファームウェアバージョン
        /// </summary>
        public string Version { get; private set; }

        /// <summary>
        /// シリアル番号
        /// </summary>
        public string Serial { get; private set; }

        /// <summary>
        /// ヘッダー部辞書型情報
        /// </summary>
        public Dictionary<string, string> HeaderDict { get; private set; }

        /// <summary>
        /// INIファイル_[ファイルバージョン]
        /// </summary>
        public int IniVersionInt_NotUse { get; private set; }

        /// <summary>
        /// INIファイル_[ファイルバージョン]
        /// </summary>
        public string IniVersionString_Use { get; private set; }

        /// <summary>
        /// INIファイル_モジュール種別列
        /// </summary>
        public string IniModuleKind_Use { get; private set; }

        /// <summary>
        /// INIファイル_製造番号
        /// </summary>
        public int IniSerialNumberInt_NotUse { get; private set; }

        /// <summary>
        /// INIファイル_製造番号
        /// </summary>
        public string IniSerialNumberString_Use { get; private set; }

        /// <summary>
        /// INIファイル_モジュール備考列
        /// </summary>
        public string IniModuleComment_Use { get; private set; }

        /// <summary>
        /// INIファイル_最初のデータ時間
        /// </summary>
        public uint IniFirstDataTimeInt_Use { get; private set; }

        /// <summary>
        /// INIファイル_最初のデータ時間
        /// </summary>
        public DateTime IniFirstDataTimeString_Use { get; private set; }

        /// <summary>
        /// INIファイル_最後のデータ時間
        /// </summary>
        public uint IniLastDataTimeInt_Use { get; private set; }

        /// <summary>
        /// INIファイル_最後のデータ時間
        /// </summary>
        public DateTime IniLastDataTimeSting_Use { get; private set; }

        /// <summary>
        /// INIファイル_記録するチャネル数
        /// </summary>
        public int IniCHCount_Use { get; private set; }

        /// <summary>
        /// INIファイル_記録するチャネル数/CHごとの情報
        /// </summary>
        public List<ReadHeaderWaveChLR5000> ChSetArr { get; private set; } = new List<ReadHeaderWaveChLR5000>();

        /// <summary>
        /// INIファイル_記録日数
        /// </summary>
        public uint IniTotalDays { get; private set; }

        /// <summary>
        /// INIファイル_親フォルダ名(Logger Name)
        /// </summary>
        public string IniLoggerIdString_Use { get; private set; }

        /// <summary>
        /// BINファイル_ファイルバージョン
        /// </summary>
        public int BinVersion_NotUse { get; private set; }

        /// <summary>
        /// BINファイル_ヘッダーサイズ
        /// </summary>
        public int BinHeaderSize_NotUse { get; private set; }

        /// <summary>
        /// BINファイル_ファイル番号0のレコード作成時間
        /// </summary>
        public uint BinTrueFDateTimeInt_Use { get; private set; }

        /// <summary>
        /// BINファイル_ファイル番号0のレコード作成時間
        /// </summary>
        public DateTime BinTrueFDateTimeString_NotUse_Korekara { get; private set; }

        /// <summary>
        /// BINファイル_ファイル番号Lastのレコード作成時間_以降不使用
        /// </summary>
        public uint BinTrueLDateTimeInt_NotUse_Korekara { get; private set; }

        /// <summary>
        /// BINファイル_ファイル番号Lastのレコード作成時間_以降不使用
        /// </summary>
        public DateTime BinTrueLDateTimeString_NotUse_Korekara { get; private set; }

        /// <summary>
        /// BINファイル_記録単位(-1:波形)
        /// </summary>
        public int BinIntervalSec_Use { get; private set; }

        /// <summary>
        /// BINファイル_1日間のレコードの数_以降不使用
        /// </summary>
        public int BinRecordTimeCountOneDay_NotUse_Koerkara { get; private set; }

        /// <summary>
        /// BINファイル_ファイル付加ヘッダサイズ
        /// </summary>
        public int BinDataSize_NotUse { get; private set; }

        /// <summary>
        /// BINファイル_欠測データストア方式
        /// </summary>
        public int BinDataType_NotUse { get; private set; }

        /// <summary>
        /// BINファイル_ファイル番号0～Lastのうち1つでも存在するファイル番号0の番号
        /// </summary>
        public int BinExistTop_Use { get; private set; }

        /// <summary>
        /// BINファイル_ファイル番号0～Lastのうち1つでも存在する数
        /// </summary>
        public int BinExistNum_Use { get; private set; }

        /// <summary>
        /// BINファイル_ファイル番号Lastの最終レコード番号
        /// </summary>
        public int BinTotalEnd_Use { get; private set; }

        /// <summary>
        /// BINファイル_実際の記録開始時刻
        /// </summary>
        public uint BinTotalFDateTimeInt_Use { get; private set; }

        /// <summary>
        /// BINファイル_実際の記録開始時刻
        /// </summary>
        public DateTime BinTotalFirstDateTimeString_Use { get; private set; }

        /// <summary>
        /// BINファイル_実際の記録終了時刻
        /// </summary>
        public uint BinTotalLDateTimeInt_Use { get; private set; }

        /// <summary>
        /// BINファイル_実際の記録終了時刻
        /// </summary>
        public DateTime BinTotalLastDateTimeString_Use { get; private set; }

        /// <summary>
        /// ヘッダ部読み込み用コンストラクタ
        /// </summary>
        /// <param name="file">対象ファイル名</param>
        /// <param name="extension">対象ファイル拡張子</param>
        /// <param name="errorFlag">エラーフラグ</param>
        public ReadHeaderLR5000(string file, string extension, out bool errorFlag)
        {
            // HeaderDict is created before anything can fail, so callers always get a dictionary
            // that holds at least the extension. The four identity strings start empty but are
            // overwritten after the try block.
            HeaderDict = new Dictionary<string, string>();
            HeaderDict["Extension"] = extension;
            Company = string.Empty;
            Model = string.Empty;
            Version = string.Empty;
            Serial = string.Empty;
            errorFlag = false;

            try
            {
                string fileName = file;
                // Every occurrence of .ini is removed, not only the suffix. Example:
                // C:\data\set\module\abc001.ini becomes c:\data\set\module\abc001.
                string fileNameMinusMemName = fileName.ToLowerInvariant().Replace(".ini", string.Empty);
                // The last three characters of the stripped name are the logger id, 001 in the
                // example. A name shorter than three characters throws, and the catch sets
                // errorFlag.
                var areaNameExtensionString = fileNameMinusMemName.Substring(fileNameMinusMemName.Length - 3, 3);
                IniLoggerIdString_Use = areaNameExtensionString;
                // Drops the last four characters, which are the id plus the character before it.
                // For the example this leaves c:\data\set\module\ab.
                var fileNameMinusModuleInfo = fileNameMinusMemName.Substring(0, fileNameMinusMemName.Length - 4);
                // Separators are normalised to backslashes so the marker search works on any
                // platform. 12 below is the length of \set\module\. If the marker is absent,
                // LastIndexOf gives -1 and the next Substring throws, which ends in errorFlag =
                // true.
                int HIOKILOGGERLR5000Index = fileNameMinusMemName.Replace(Path.DirectorySeparatorChar, '\\').LastIndexOf("\\set\\module\\");
                // The index comes from the lowered, stripped string but is applied to the original
                // path, so the two must line up up to the marker. The .bin search root keeps its
                // original case, C:\data in the example.
                var filePathMinusModuleInfo = fileName.Substring(0, HIOKILOGGERLR5000Index);
                // Takes the text after the marker in the shortened name, ab in the example.
                var systemIniPathInfo = fileNameMinusModuleInfo.Substring(HIOKILOGGERLR5000Index + 12, fileNameMinusModuleInfo.Length - HIOKILOGGERLR5000Index - 12);

                // A missing .ini sets errorFlag without throwing, and every property then keeps
                // its default.
                if (File.Exists(fileName))
                {
                    FileStream fsIni = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read);
                    BinaryReader brIni = new BinaryReader(fsIni, Encoding.GetEncoding("shift_jis"));
                    // The whole .ini is read into memory. If the file is shorter than any offset
                    // used below, BitConverter throws and the catch turns that into errorFlag.
                    byte[] bHeaderInfo = brIni.ReadBytes((int)fsIni.Length);
                    brIni.Close(); fsIni.Close();

                    // Module header layout, read in machine byte order: version Int16 at 0, module
                    // kind 12 bytes at 2, serial 12 bytes at 14, comment 42 bytes at 26, first and
                    // last data times UInt32 at 68 and 72, channel count UInt16 at 76. Text fields
                    // are decoded as Shift_JIS with NUL padding trimmed.
                    IniVersionInt_NotUse = BitConverter.ToInt16(bHeaderInfo, 0);
                    // The version is also kept as text, which becomes the Version property.
                    IniVersionString_Use = BitConverter.ToInt16(bHeaderInfo, 0).ToString();
                    IniModuleKind_Use = Encoding.GetEncoding("shift_jis").GetString(bHeaderInfo, 2, 12).Trim("\0".ToCharArray());
                    // The serial is also parsed as a number from the raw 12 bytes. Text that
                    // Convert.ToInt32 cannot parse throws, so the rest of the header is skipped
                    // and errorFlag is set.
                    IniSerialNumberInt_NotUse = Convert.ToInt32(Encoding.ASCII.GetString(bHeaderInfo, 14, 12));
                    IniSerialNumberString_Use = Encoding.GetEncoding("shift_jis").GetString(bHeaderInfo, 14, 12).Trim("\0".ToCharArray());
                    IniModuleComment_Use = Encoding.GetEncoding("shift_jis").GetString(bHeaderInfo, 26, 42).Trim("\0".ToCharArray());
                    IniFirstDataTimeInt_Use = BitConverter.ToUInt32(bHeaderInfo, 68);
                    // Each time is kept both raw and converted by LoggerConstant.ToDate. The raw
                    // seconds drive the day arithmetic below.
                    IniFirstDataTimeString_Use = LoggerConstant.ToDate(BitConverter.ToUInt32(bHeaderInfo, 68));
                    IniLastDataTimeInt_Use = BitConverter.ToUInt32(bHeaderInfo, 72);
                    IniLastDataTimeSting_Use = LoggerConstant.ToDate(BitConverter.ToUInt32(bHeaderInfo, 72));
                    IniCHCount_Use = BitConverter.ToUInt16(bHeaderInfo, 76);
                    int bitConverterAddrMoveBase;
                    int chSetArrIndex = 0;
                    string existBinFilePath = string.Empty;

                    // Channel blocks follow the module header back to back, 88 bytes each starting
                    // at offset 78, so channel n begins at 78 + n*88 (channel 2 at 254). Each
                    // block holds six 2-byte values (item number, size, format, digits, decimal
                    // point, exponent), a 22-byte unit, two floats for the alarm limits, two
                    // 2-byte values for scaling and data kind, and a 42-byte name.
                    for (int ch = 0; ch < IniCHCount_Use; ch++)
                    {
                        // Each channel is appended before its fields are set, and the list only
                        // grows here, so chSetArrIndex always equals ch.
                        ChSetArr.Add(new ReadHeaderWaveChLR5000());
                        chSetArrIndex = ChSetArr.Count - 1;

                        ChSetArr[chSetArrIndex].IniChanItemNumber_NotUse = BitConverter.ToUInt16(bHeaderInfo, 78 + ch * 88);
                        ChSetArr[chSetArrIndex].IniChanDataSize_NotUse = BitConverter.ToUInt16(bHeaderInfo, 78 + ch * 88 + 2);
                        ChSetArr[chSetArrIndex].IniChanDataFormat_NotUse = BitConverter.ToUInt16(bHeaderInfo, 78 + ch * 88 + 4);

                        ChSetArr[chSetArrIndex].IniChanDispDigit_NotUse = BitConverter.ToInt16(bHeaderInfo, 78 + ch * 88 + 6);
                        // A digits value of -1 is replaced by 4.
                        if (ChSetArr[chSetArrIndex].IniChanDispDigit_NotUse == -1)
                        {
                            ChSetArr[chSetArrIndex].IniChanDispDigit_NotUse = 4;
                        }
                        ChSetArr[chSetArrIndex].IniChanDispDpPoint_Use = BitConverter.ToInt16(bHeaderInfo, 78 + ch * 88 + 8);
                        // A decimal point of -1 is replaced by a default that depends on the
                        // module kind string read at offset 2.
                        if (ChSetArr[chSetArrIndex].IniChanDispDpPoint_Use == -1)
                        {
                            if (IniModuleKind_Use == "LR5031")
                            {
                                ChSetArr[chSetArrIndex].IniChanDispDpPoint_Use = 6;
                            }
                            else
                            {
                                ChSetArr[chSetArrIndex].IniChanDispDpPoint_Use = 2;
                            }
                        }
                        // The digit string is minus the decimal point plus the exponent. For
                        // decimal point 2 and exponent -3 this gives -5, stored as the text -5.
                        bitConverterAddrMoveBase = -1 * ChSetArr[chSetArrIndex].IniChanDispDpPoint_Use;
                        ChSetArr[chSetArrIndex].IniChanDispExpInt_Use = BitConverter.ToInt16(bHeaderInfo, 78 + ch * 88 + 10);
                        // Exponents that are multiples of 3 from -12 to 12 map to SI prefix
                        // letters. 0 and any other value give an empty prefix.
                        switch (ChSetArr[chSetArrIndex].IniChanDispExpInt_Use)
                        {
                            case -12:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = "p";
                                break;
                            case -9:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = "n";
                                break;
                            case -6:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = "μ";
                                break;
                            case -3:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = "m";
                                break;
                            case 0:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = string.Empty;
                                break;
                            case 3:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = "k";
                                break;
                            case 6:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = "M";
                                break;
                            case 9:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = "G";
                                break;
                            case 12:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = "T";
                                break;
                            default:
                                ChSetArr[chSetArrIndex].IniChanDispExpString_Use = string.Empty;
                                break;
                        }
                        bitConverterAddrMoveBase += ChSetArr[chSetArrIndex].IniChanDispExpInt_Use;
                        ChSetArr[chSetArrIndex].IniChanDispChDigitString_Use = bitConverterAddrMoveBase.ToString();
                        ChSetArr[chSetArrIndex].IniChanUnitString_Use = Encoding.GetEncoding("shift_jis").GetString(bHeaderInfo, 78 + ch * 88 + 12, 22).Trim("\0".ToCharArray());

                        ChSetArr[chSetArrIndex].IniChanAlarmLoLimit_NotUse = BitConverter.ToSingle(bHeaderInfo, 78 + ch * 88 + 34);
                        ChSetArr[chSetArrIndex].IniChanAlarmHiLimit_NotUse = BitConverter.ToSingle(bHeaderInfo, 78 + ch * 88 + 38);
                        ChSetArr[chSetArrIndex].IniChanScalingEnabled_NotUse = BitConverter.ToUInt16(bHeaderInfo, 78 + ch * 88 + 42);
                        ChSetArr[chSetArrIndex].IniChanDataKind_NotUse = BitConverter.ToUInt16(bHeaderInfo, 78 + ch * 88 + 44);
                        ChSetArr[chSetArrIndex].IniChanChComment_Use = Encoding.GetEncoding("shift_jis").GetString(bHeaderInfo, 78 + ch * 88 + 46, 42).Trim("\0".ToCharArray());

                        // Data kinds 3, 2 and 1 label the channel Average, Minimum and Maximum. 0
                        // and any other value fall through to Instant.
                        if (ChSetArr[chSetArrIndex].IniChanDataKind_NotUse == 3)
                        {
                            ChSetArr[chSetArrIndex].IniChanChKind_Use = "Average";
                        }
                        else if (ChSetArr[chSetArrIndex].IniChanDataKind_NotUse == 2)
                        {
                            ChSetArr[chSetArrIndex].IniChanChKind_Use = "Minimum";
                        }
                        else if (ChSetArr[chSetArrIndex].IniChanDataKind_NotUse == 1)
                        {
                            ChSetArr[chSetArrIndex].IniChanChKind_Use = "Maximum";
                        }
                        else
                        {
                            ChSetArr[chSetArrIndex].IniChanChKind_Use = "Instant";
                        }
                        // The name-kind label is made unique against earlier channels. Each
                        // earlier channel with an equal label appends _ and this channel's 1-based
                        // position, so a third channel matching Temp-Average becomes
                        // Temp-Average_3. Comparison continues with the extended label, so later
                        // matches can add more suffixes.
                        ChSetArr[chSetArrIndex].IniChanChComment_Kind_Use = ChSetArr[chSetArrIndex].IniChanChComment_Use + "-" + ChSetArr[chSetArrIndex].IniChanChKind_Use;
                        for (int now = 0; now < chSetArrIndex; now++)
                        {
                            if (ChSetArr[chSetArrIndex].IniChanChComment_Kind_Use == ChSetArr[now].IniChanChComment_Kind_Use)
                            {
                                var nowInt = chSetArrIndex + 1;
                                var nowIntString = nowInt.ToString();
                                ChSetArr[chSetArrIndex].IniChanChComment_Kind_Use = ChSetArr[chSetArrIndex].IniChanChComment_Kind_Use + "_" + nowIntString;
                            }
                        }
                        // Every channel is typed as ImportConstant.TypeFloat, whatever its format
                        // field says.
                        ChSetArr[chSetArrIndex].IniChanChValueType_Use = ImportConstant.TypeFloat;
                    }

                    // The day count uses whole-day buckets of the raw seconds and includes both
                    // ends. First 100000 and last 300000 give 3 - 1 + 1 = 3 days.
                    IniTotalDays = (IniLastDataTimeInt_Use / 86400u) - (IniFirstDataTimeInt_Use / 86400u) + 1u;
                    BinExistTop_Use = 0;
                    BinExistNum_Use = 0;
                    BinTotalEnd_Use = 0;
                    // binFileSearch tracks the scan: 0 before any .bin is found, 1 inside the
                    // first run of consecutive existing days, 2 once that run has a gap.
                    // BinExistTop_Use and BinExistNum_Use describe only that first run, while
                    // BinTotalEnd_Use sums every file found. So days present, present, missing,
                    // present give top 0, count 2, and the records of three files.
                    int binFileSearch = 0;
                    for (int now = 0; now < IniTotalDays; now++)
                    {
                        DateTime dateTimeAddedCountDay;
                        string filename1;
                        string filename2;
                        string filename3;
                        dateTimeAddedCountDay = this.IniFirstDataTimeString_Use.AddDays(now);
                        filename1 = "Y" + dateTimeAddedCountDay.ToString("yyyy", CultureInfo.InvariantCulture) + "_" + dateTimeAddedCountDay.ToString("MM");
                        // Files are looked up as <root>\Y<yyyy>_<MM>\D<dd>_<serial>_<id>.bin.
                        // Serial 123 and id 001 give D<dd>_123_001.bin in that month's folder.
                        filename2 = "D" + dateTimeAddedCountDay.ToString("dd") + "_" + this.IniSerialNumberString_Use + "_" + IniLoggerIdString_Use.PadLeft(3, '0');
                        filename3 = Path.Combine(filePathMinusModuleInfo, filename1, filename2 + ".bin");

                        if (File.Exists(filename3))
                        {
                            if (binFileSearch == 0)
                            {
                                binFileSearch = 1;
                                this.BinExistTop_Use = now;
                                this.BinExistNum_Use += 1;
                                existBinFilePath = filename3;
                            }
                            else if (binFileSearch == 1)
                            {
                                this.BinExistNum_Use += 1;
                            }
                            FileStream fsBin = new FileStream(filename3, FileMode.Open, FileAccess.Read, FileShare.Read);
                            BinaryReader brBin = new BinaryReader(fsBin);
                            // Only the 24-byte .bin header is read here: first and last record
                            // times at 4 and 8, and the interval at 12.
                            byte[] bBinInfo = brBin.ReadBytes(24);
                            brBin.Close(); fsBin.Close();
                            uint fDataTime = BitConverter.ToUInt32(bBinInfo, 4);
                            uint lDataTime = BitConverter.ToUInt32(bBinInfo, 8);
                            int dataInterval = BitConverter.ToInt32(bBinInfo, 12);
                            int oneBinEndCount = 0;
                            // An interval of -1 counts two records per second, both ends included,
                            // so a span of 10 gives 10*2+2 = 22. Otherwise the count is
                            // span/interval + 1, so 3600 with interval 60 gives 61. An interval of
                            // 0 throws on division and sets errorFlag.
                            if (dataInterval == -1)
                            {
                                oneBinEndCount = (int)(lDataTime - fDataTime) * 2 + 2;
                            }
                            else
                            {
                                oneBinEndCount = (int)((lDataTime - fDataTime) / dataInterval) + 1;
                            }
                            int recordTimeCountOneDay = BitConverter.ToInt32(bBinInfo, 16);
                            this.BinTotalEnd_Use += oneBinEndCount;
                        }
                        else
                        {
                            if (binFileSearch == 1)
                            {
                                binFileSearch = 2;
                            }
                        }
                    }

                    // The header of the first .bin found fills the Bin properties. If none exists,
                    // the path is empty, the check fails and those fields stay 0.
                    string firstExistBinFilePath = existBinFilePath;
                    if (System.IO.File.Exists(firstExistBinFilePath))
                    {
                        FileStream fsBin = new FileStream(firstExistBinFilePath, FileMode.Open, FileAccess.Read, FileShare.Read);
                        BinaryReader brBin = new BinaryReader(fsBin, Encoding.GetEncoding("shift_jis"));
                        byte[] bBinInfo = brBin.ReadBytes(24);
                        brBin.Close(); fsBin.Close();
                        this.BinVersion_NotUse = BitConverter.ToInt16(bBinInfo, 0);
                        this.BinHeaderSize_NotUse = BitConverter.ToInt16(bBinInfo, 2);
                        this.BinTrueFDateTimeInt_Use = BitConverter.ToUInt32(bBinInfo, 4);
                        this.BinTrueFDateTimeString_NotUse_Korekara = LoggerConstant.ToDate(BitConverter.ToUInt32(bBinInfo, 4));
                        this.BinTrueLDateTimeInt_NotUse_Korekara = BitConverter.ToUInt32(bBinInfo, 8);
                        this.BinTrueLDateTimeString_NotUse_Korekara = LoggerConstant.ToDate(BitConverter.ToUInt32(bBinInfo, 8));
                        this.BinIntervalSec_Use = BitConverter.ToInt32(bBinInfo, 12);
                        this.BinRecordTimeCountOneDay_NotUse_Koerkara = BitConverter.ToInt32(bBinInfo, 16);
                        this.BinDataSize_NotUse = BitConverter.ToInt16(bBinInfo, 20);
                        this.BinDataType_NotUse = BitConverter.ToInt16(bBinInfo, 22);
                    }

                    uint calculateDataTime = 0;
                    // The overall end time extends the first file's start by all counted records.
                    // With interval -1 it adds (total-1)/2 seconds, so 22 records add 10;
                    // otherwise it adds (total-1)*interval, so 61 records at 60 add 3600. With no
                    // .bin both total and interval are 0, so the end time is 0.
                    if (BinIntervalSec_Use == -1)
                    {
                        calculateDataTime = BinTrueFDateTimeInt_Use + (uint)((BinTotalEnd_Use - 1) / 2);
                    }
                    else
                    {
                        calculateDataTime = BinTrueFDateTimeInt_Use + (uint)((BinTotalEnd_Use - 1) * BinIntervalSec_Use);
                    }
                    BinTotalFDateTimeInt_Use = BinTrueFDateTimeInt_Use;
                    BinTotalFirstDateTimeString_Use = LoggerConstant.ToDate(BinTotalFDateTimeInt_Use);
                    BinTotalLDateTimeInt_Use = calculateDataTime;
                    BinTotalLastDateTimeString_Use = LoggerConstant.ToDate(BinTotalLDateTimeInt_Use);
                }
                else
                {
                    errorFlag = true;
                }
            }
            catch
            {
                // Any exception sets the flag. Properties assigned before the failure keep their
                // values, and the rest stay at their defaults.
                errorFlag = true;
            }

            // Runs even after an error, so Model, Version and Serial can be null when the .ini was
            // not decoded that far. Company is always the fixed maker string.
            Company = "BRILAVEL";
            Model = IniModuleKind_Use;
            Version = IniVersionString_Use;
            Serial = IniSerialNumberString_Use;
        }
    }

    /// <summary>
    /// LR5000系_波形チャンネル部読み込み用クラス
    /// </summary>
    public class ReadHeaderWaveChLR5000
    {
        /// <summary>
        /// チャンネル部_アイテム番号
        /// </summary>
        public int IniChanItemNumber_NotUse { get; set; }

        /// <summary>
        /// チャンネル部_バイト数
        /// </summary>
        public int IniChanDataSize_NotUse { get; set; }

        /// <summary>
        /// チャンネル部_データタイプ
        /// </summary>
        public int IniChanDataFormat_NotUse { get; set; }

        /// <summary>
        /// チャンネル部_表示桁数(基本桁)
        /// </summary>
        public int IniChanDispDigit_NotUse { get; set; }

        /// <summary>
        /// チャンネル部_小数点の位置(小数桁部の小数点位置)
        /// </summary>
        public int IniChanDispDpPoint_Use { get; set; }

        /// <summary>
        /// チャンネル部_表示桁数
        /// </summary>
        public string IniChanDispChDigitString_Use { get; set; }

        /// <summary>
        /// チャンネル部_指数(10の乗数)
        /// </summary>
        public int IniChanDispExpInt_Use { get; set; }

        /// <summary>
        /// チャンネル部_指数
        /// </summary>
        public string IniChanDispExpString_Use { get; set; }

        /// <summary>
        /// チャンネル部_単位
        /// </summary>
        public string IniChanUnitString_Use { get; set; }

        /// <summary>
        /// チャンネル部_アラーム下限
        /// </summary>
        public float IniChanAlarmLoLimit_NotUse { get; set; }

        /// <summary>
        /// チャンネル部_アラーム上限
        /// </summary>
        public float IniChanAlarmHiLimit_NotUse { get; set; }

        /// <summary>
        /// チャンネル部_スケーリング
        /// </summary>
        public int IniChanScalingEnabled_NotUse { get; set; }

        /// <summary>
        /// チャンネル部_データ種別
        /// </summary>
        public int IniChanDataKind_NotUse { get; set; }

        /// <summary>
        /// チャンネル部_チャンネル名
        /// </summary>
        public string IniChanChComment_Use { get; set; }

        /// <summary>
        /// チャンネル部_チャンネル名用文字列24
        /// </summary>
        public string IniChanChKind_Use { get; set; }

        /// <summary>
        /// チャンネル部_チャンネル名用文字列24-25
        /// </summary>
        public string IniChanChComment_Kind_Use { get; set; }

        /// <summary>
        /// チャンネル部_データのタイプ文字列
        /// </summary>
        public string IniChanChValueType_Use { get; set; }

        /// <summary>
        /// チャンネル部 初期化用コンストラクタ
        /// </summary>
        public ReadHeaderWaveChLR5000()
        {
            // Strings default to empty rather than null and the value type to
            // ImportConstant.TypeFloat, so a channel the parser only partly fills still has
            // non-null text.
            IniChanItemNumber_NotUse = 0;
            IniChanDataSize_NotUse = 0;
            IniChanDataFormat_NotUse = 0;
            IniChanDispDigit_NotUse = 0;
            IniChanDispDpPoint_Use = 0;
            IniChanDispChDigitString_Use = string.Empty;
            IniChanDispExpInt_Use = 0;
            IniChanDispExpString_Use = string.Empty;
            IniChanUnitString_Use = string.Empty;
            IniChanAlarmLoLimit_NotUse = 0;
            IniChanAlarmHiLimit_NotUse = 0;
            IniChanScalingEnabled_NotUse = 0;
            IniChanDataKind_NotUse = 0;
            IniChanChComment_Use = string.Empty;
            IniChanChKind_Use = string.Empty;
            IniChanChComment_Kind_Use = string.Empty;
            IniChanChValueType_Use = ImportConstant.TypeFloat;
        }
    }
}
