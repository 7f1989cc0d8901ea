/*
 * Reads the start of a logger file, picks a model-specific header reader from a signature and
 * model text at fixed byte offsets, and passes that reader the open BinaryReader, rewound to byte
 * 0, together with this instance. The properties here are the shared result: the constructor
 * resets them before dispatch, then copies the Info model, firmware and serial values into Model,
 * Version and Serial, and checks the channel count against ChSetArr. The public helpers work on
 * that state per file or per channel: picking a storage value type, deriving the first and last
 * sample times from the trigger, building channel labels, decoding strings by character code,
 * computing a digit exponent and replacing special unit and comment codes. Exceptions during the
 * read are caught and reported through the errorFlag out parameter.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    public class ReadHeaderCommon
    {

        /// <summary>
        /// Maps two-character codes in unit text to symbols; ConvertSpecialUnitLR841x0x applies
        /// every pair with string.Replace, so "~cC" becomes "°C" and "m^2" becomes "m²".
        /// </summary>
        public static readonly Dictionary<string, string> DiceSpecialUnitLR841x0x = new Dictionary<string, string>()
        {
            { "^2", "²" },
            { "^3", "³" },
            { "~c", "°" },
            { "~e", "ε" },
            { "~o", "Ω" },
            { "~u", "µ" },
            { "~+", "±" },
            { "~,", "'" },
            { "~;", "\"" }
        };

        /// <summary>
        /// Same scheme for comment text, keyed by single control characters;
        /// ConvertSpecialCommentLR841x0x replaces every occurrence, so U+0015 followed by "m"
        /// becomes "µm".
        /// </summary>
        public static readonly Dictionary<string, string> DiceSpecialCommentLR841x0x = new Dictionary<string, string>()
        {
            { "\u0012", "²" },
            { "\u0013", "³" },
            { "\u000C", "°" },
            { "\u0006", "ε" },
            { "\u0011", "Ω" },
            { "\u0015", "µ" },
            { "\u0010", "-" }
        };


        /// <summary>
        /// Company, Model, Version and Serial are assigned only at the end of the constructor:
        /// Company always to a fixed literal, the other three from the Info model, firmware and
        /// serial properties.
        /// </summary>
        public string Company { get; private set; }

        public string Model { get; private set; }

        public string Version { get; private set; }

        public string Serial { get; private set; }

        /// <summary>
        /// Created in the constructor and seeded with an "Extension" key holding the extension
        /// argument; HeaderCommDict starts empty.
        /// </summary>
        public Dictionary<string, string> HeaderDict { get; private set; }


        public Dictionary<string, string> HeaderCommDict { get; private set; }


        /// <summary>
        /// The properties from here down to WireInfo_Use are reset to empty strings or 0 by the
        /// constructor, but only once the file is found to exist; otherwise they keep their
        /// defaults, null for strings.
        /// </summary>
        public string InfoHeaderID_Use { get; set; }
        public string InfoFalsification_NotUse { get; set; }
        public string InfoCrcMd5_NotUse { get; set; }
        public string InfoFileFormatVersion_NotUse { get; set; }
        public string InfoModelName_Use { get; set; }
        public string InfoFirmwareVersion_Use { get; set; }
        public string InfoSerialNo_Use { get; set; }
        public string InfoFileKind_NotUse { get; set; }
        public string InfoSectionNumString_Use { get; set; }
        public int InfoSectionNumInt_Use { get; set; }
        public int SectionInfoWaveAddress_Use { get; set; }
        public int SectionInfoWaveSize_Use { get; set; }
        public int SectionDataWaveAddress_Use { get; set; }
        public int SectionDataWaveSize_Use { get; set; }

        public string ComInfoIdentifier_Use { get; set; }
        public string ComInfoSizeString_Use { get; set; }
        public int ComInfoSizeInt_Use { get; set; }
        public string ComInfoRecordNumString_Use { get; set; }
        public int ComInfoRecordNumInt_Use { get; set; }

        public string FormatVersion_NotUse { get; set; }
        public string CharCode_Use { get; set; }
        public string FileData_NotUse { get; set; }
        public string ModelName_Use { get; set; }
        public string FirmwareVersion_Use { get; set; }
        public string SerialNo_Use { get; set; }
        public string TitleComment_NotUse { get; set; }
        public string IntervalString_Use { get; set; }
        public string IntervalUnitString_Use { get; set; }
        public double IntervalDouble_Use { get; set; }
        public double IntervalCount100psDouble_Use { get; set; }
        /// <summary>
        /// Not reset by the constructor, so it stays null unless something else assigns it.
        /// </summary>
        public string IntervalTypeString_Use { get; set; }
        public string DataNumString_Use { get; set; }
        public long DataNumLong_Use { get; set; }
        public string TrigTimeString_Use { get; set; }
        /// <summary>
        /// Base instant for PostSetTrigFactor; it is not reset here, so it is DateTime.MinValue
        /// until assigned.
        /// </summary>
        public DateTime TrigTimeDateTime_Use { get; set; }
        /// <summary>
        /// Holds a DateTime, not text, written by PostSetTrigFactor as the trigger time plus the
        /// first sample's offset; LastDateTimeString_Use likewise uses the last sample's offset.
        /// </summary>
        public DateTime FirstDateTimeString_Use { get; set; }//FirstDateTime
        public DateTime LastDateTimeString_Use { get; set; }//LastDateTime
        /// <summary>
        /// Written by PostSetTrigFactor: the sample's offset from the trigger in 100 ps counts,
        /// reduced to 0..9,999,999; it is 0 when IntervalDouble_Use is 0.001 or more.
        /// </summary>
        public long FirstDateTime_100ps_999999900ps_Use { get; set; } //100psを求める
        public long LastDateTime_100ps_999999900ps_Use { get; set; } //100psを求める

        public string TrigEnable_Use { get; set; }
        public string TrigPosString_Use { get; set; }
        public long TrigPosLong_Use { get; set; }
        public string FileWaveTopNoString_Use { get; set; }
        public long FileWaveTopNoLong_Use { get; set; }
        //TimeBase
        public string TimeZone_NoUse { get; set; }

        public string DataArrangementString_Use { get; set; }
        public int DataArrangementInt_Use { get; set; }
        public string DataEndiantString_Use { get; set; }
        public int DataEndiantInt_Use { get; set; }
        public string ChNumMatomeString_Use { get; set; }
        public int ChNumMatomeInt_Use { get; set; }
        public string ChNumKobetuString_Use { get; set; }
        public int ChNumKobetuInt_Use { get; set; }
        public string StripeSizeString_Use { get; set; }
        public int StripeSizeInt_Use { get; set; }
        public string TimeStamp_NotUse { get; set; }
        public string ChDataMode_Use { get; set; }
        public string ChEnvelopeUnitString_Use { get; set; }
        public int ChEnvelopeUnitInt_Use { get; set; }
        public string ChEnvelopeLabel_NotUse { get; set; }
        public string WireInfo_Use { get; set; }

        /// <summary>
        /// Initialized at declaration, like HeaderChDict and ChSetArr, so these lists are non-null
        /// even when the constructor fails early.
        /// </summary>
        public List<ReadHeaderSectionCommon> MemSectionSetArr { get; private set; }
             = new List<ReadHeaderSectionCommon>();

        public long FileSize_Use { get; set; }

        public List<Dictionary<string, string>> HeaderChDict { get; private set; }
         = new List<Dictionary<string, string>>();

        /// <summary>
        /// One entry per channel; the constructor's final check compares its Count with
        /// ChNumKobetuInt_Use, and the PostSet methods index it by channel number.
        /// </summary>
        public List<ReadHeaderWaveChCommon> ChSetArr { get; private set; }
         = new List<ReadHeaderWaveChCommon>();

        public bool IsImportDirect { get; private set; }

        /// <summary>
        /// errorFlag ends false only if the file exists, its signature and model text match a known
        /// branch, nothing throws, and the final channel-count check passes.
        /// </summary>
        public ReadHeaderCommon(string file, string extension, out bool errorFlag,bool isDirectImport)
        {
            IsImportDirect = isDirectImport;
            HeaderDict = new Dictionary<string, string>();
            HeaderDict["Extension"] = extension;
            HeaderCommDict = new Dictionary<string, string>();

            Company = string.Empty;
            Model = string.Empty;
            Version = string.Empty;
            Serial = string.Empty;


            errorFlag = false;

            int errCnt = 0;
            try
            {

                string filename = file;
                if (File.Exists(filename))
                {

                    InfoHeaderID_Use = string.Empty;
                    InfoFalsification_NotUse = string.Empty;
                    InfoCrcMd5_NotUse = string.Empty;
                    InfoFileFormatVersion_NotUse = string.Empty;
                    InfoModelName_Use = string.Empty;
                    InfoFirmwareVersion_Use = string.Empty;
                    InfoSerialNo_Use = string.Empty;
                    InfoFileKind_NotUse = string.Empty;
                    InfoSectionNumString_Use = string.Empty;
                    InfoSectionNumInt_Use = 0;
                    SectionInfoWaveAddress_Use = 0;
                    SectionInfoWaveSize_Use = 0;
                    SectionDataWaveAddress_Use = 0;
                    SectionDataWaveSize_Use = 0;

                    ComInfoIdentifier_Use = string.Empty;
                    ComInfoSizeString_Use = string.Empty;
                    ComInfoSizeInt_Use = 0;
                    ComInfoRecordNumString_Use = string.Empty;
                    ComInfoRecordNumInt_Use = 0;

                    FormatVersion_NotUse = string.Empty;
                    CharCode_Use = string.Empty;
                    FileData_NotUse = string.Empty;
                    ModelName_Use = string.Empty;
                    FirmwareVersion_Use = string.Empty;
                    SerialNo_Use = string.Empty;
                    TitleComment_NotUse = string.Empty;
                    IntervalString_Use = string.Empty;
                    IntervalUnitString_Use = string.Empty;
                    IntervalDouble_Use = 0;
                    IntervalCount100psDouble_Use = 0;
                    DataNumString_Use = string.Empty;
                    DataNumLong_Use = 0;
                    TrigTimeString_Use = string.Empty;
                    TrigEnable_Use = string.Empty;
                    TrigPosString_Use = string.Empty;
                    TrigPosLong_Use = 0;
                    FileWaveTopNoString_Use = string.Empty;
                    FileWaveTopNoLong_Use = 0;

                    TimeZone_NoUse = string.Empty;

                    DataArrangementString_Use = string.Empty;
                    DataArrangementInt_Use = 0;
                    DataEndiantString_Use = string.Empty;
                    DataEndiantInt_Use = 0;
                    ChNumMatomeString_Use = string.Empty;
                    ChNumMatomeInt_Use = 0;
                    ChNumKobetuString_Use = string.Empty;
                    ChNumKobetuInt_Use = 0;
                    StripeSizeString_Use = string.Empty;
                    StripeSizeInt_Use = 0;
                    TimeStamp_NotUse = string.Empty;
                    ChDataMode_Use = string.Empty;
                    ChEnvelopeUnitString_Use = string.Empty;
                    ChEnvelopeUnitInt_Use = 0;
                    ChEnvelopeLabel_NotUse = string.Empty;
                    WireInfo_Use = string.Empty;

                    // The same stream and reader are handed to the model-specific reader; the
                    // Shift_JIS encoding given to BinaryReader applies to any character reads made
                    // through it.
                    FileStream fs = new FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read);
                    BinaryReader reader = new BinaryReader(fs, Encoding.GetEncoding("shift_jis"));

                    FileSize_Use = fs.Length;

                    // Reads at most 192 bytes; if the file is shorter than an offset used below,
                    // GetString throws and the catch sets errorFlag. For example, a 100-byte file
                    // with the second signature fails at the 12-byte read from offset 180.
                    byte[] byt = reader.ReadBytes(192);

                    // Bytes 0 to 7, decoded as Shift_JIS and stripped of NUL padding, form the
                    // signature that chooses between the two model families.
                    string readModelStart1 = Encoding.GetEncoding("shift_jis").GetString(byt, 0, 8).Trim("\0".ToCharArray());

                    // Rewinds because ReadBytes advanced the shared stream; without this the model
                    // reader would start at byte 192 instead of byte 0.
                    reader.BaseStream.Seek(0, SeekOrigin.Begin);

                    if (readModelStart1 == "HIOKIWV")
                    {
                        // For the first family the model text is the 8 bytes at offset 40 followed
                        // by the 4 bytes at offset 92, each trimmed of NULs; Contains is used, so
                        // a match may sit anywhere in the joined text.
                        string readModelStart2 = Encoding.GetEncoding("shift_jis").GetString(byt, 40, 8).Trim("\0".ToCharArray());
                        readModelStart2 += Encoding.GetEncoding("shift_jis").GetString(byt, 92, 4).Trim("\0".ToCharArray());
                        // The checks run in order and the first match wins; two of the model
                        // strings lead to the same reader class, and an unmatched model only sets
                        // errorFlag.
                        if (readModelStart2.Contains("LR8450"))
                        {
                            ReadHeaderLR8450 rc = new ReadHeaderLR8450(reader, this);
                        }
                        else if (readModelStart2.Contains("PW8001"))
                        {
                            ReadHeaderPW8001bin rc = new ReadHeaderPW8001bin(reader, this);
                        }
                        else if (readModelStart2.Contains("PW4001"))//PW4001
                        {
                            ReadHeaderPW8001bin rc = new ReadHeaderPW8001bin(reader, this);
                        }
                        else if (readModelStart2.Contains("LR810"))
                        {
                            ReadHeaderLR810x rc = new ReadHeaderLR810x(reader, this);
                        }
                        else
                        {
                            errorFlag = true;
                        }
                    }
                    else if (readModelStart1 == "HW")
                    {
                        // For the second family the model text is the 12 bytes at offset 24; the
                        // first test needs an exact match, the later ones only a substring.
                        string readModelStart2 = Encoding.GetEncoding("shift_jis").GetString(byt, 24, 12).Trim("\0".ToCharArray());
                        if (readModelStart2 == "8410" || readModelStart2 == "8416" || readModelStart2 == "8400")
                        {
                            ReadHeaderLR841x0x rc = new ReadHeaderLR841x0x(reader, this);
                        }
                        else if (readModelStart2.Contains("MR6000"))
                        {
                            ReadHeaderMR6000 rc = new ReadHeaderMR6000(reader, this);
                        }
                        else if (readModelStart2.Contains("8847"))
                        {
                            // A third read, 12 bytes at offset 180, selects the exact variant; all
                            // listed variants use the same reader class and any other value is an
                            // error.
                            string readModelStart3 = Encoding.GetEncoding("shift_jis").GetString(byt, 180, 12).Trim("\0".ToCharArray());//180
                            if (readModelStart3 == "MR8847-51" || readModelStart3 == "MR8847-52" || readModelStart3 == "MR8847-53")
                            {
                                ReadHeaderMR8847A rc = new ReadHeaderMR8847A(reader, this);
                            }
                            else if (readModelStart3 == "MR8848")
                            {
                                ReadHeaderMR8847A rc = new ReadHeaderMR8847A(reader, this);
                            }
                            else
                            {
                                errorFlag = true;
                            }
                        }
                        else
                        {
                            errorFlag = true;
                        }
                    }
                    else
                    {
                        errorFlag = true;
                    }
                    reader.Close();
                    fs.Close();
                }
                else
                {
                    errorFlag = true;
                }
            }
            catch (Exception)
            {
                errCnt++;
                errorFlag = true;
            }

            // Runs on every path, including a missing file or a caught exception; if the file did
            // not exist the Info properties were never reset, so Model, Version and Serial become
            // null.
            Company = "BRILAVEL";
            Model = InfoModelName_Use;
            Version = InfoFirmwareVersion_Use;
            Serial = InfoSerialNo_Use;

            // A channel count greater than the number of ChSetArr entries sets errorFlag and shows
            // a message box naming the file; an equal or smaller count passes.
            if (ChNumKobetuInt_Use > ChSetArr.Count)
            {
                errorFlag = true;
                System.Windows.Forms.MessageBox.Show(string.Format("ReadHeaderCommon Error:{0}", file + " >>>>> CNM2 num > CBGN num"));
            }
        }


        /// <summary>
        /// Decodes the first strSize bytes of sourceBuf with the encoding named by charCode and
        /// trims NUL characters from both ends. Only the four exact names are recognised; any other
        /// value, including null or empty, falls back to Shift_JIS. For example, "UTF-16LE" with
        /// strSize 6 yields at most three characters.
        /// </summary>
        public string StringEncode(byte[] sourceBuf, int strSize, string charCode)
        {
            string buf = string.Empty;
            if (charCode == "UTF-16LE")
            {
                buf = Encoding.Unicode.GetString(sourceBuf, 0, strSize).Trim("\0".ToCharArray());
            }
            else if (charCode == "UTF-16BE")
            {
                buf = Encoding.BigEndianUnicode.GetString(sourceBuf, 0, strSize).Trim("\0".ToCharArray());
            }
            else if (charCode == "UTF-8")
            {
                buf = Encoding.UTF8.GetString(sourceBuf, 0, strSize).Trim("\0".ToCharArray());
            }
            else if (charCode == "ASCII")
            {
                buf = Encoding.ASCII.GetString(sourceBuf, 0, strSize).Trim("\0".ToCharArray());
            }
            else
            {
                buf = Encoding.GetEncoding("shift_jis").GetString(sourceBuf, 0, strSize).Trim("\0".ToCharArray());
            }
            return buf;
        }

        /// <summary>
        /// Chooses the in-memory value type of channel nChCounter from its data type string and
        /// byte size. Signed and unsigned integer types map sizes 2, 4 and 8 to the matching 16-,
        /// 32- and 64-bit types; any other size leaves MemChanChValueType_Use unchanged, and the
        /// channel constructor sets it to the double type. nChCounter must be a valid ChSetArr
        /// index, or the indexer throws.
        /// </summary>
        public void PostSetVlueTypeFactor(int nChCounter)
        {

            if (ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_AdValueSigned
                || ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_IntegerSigned)
            {
                if (ChSetArr[nChCounter].ChDataSizeInt_Use == 2)
                {
                    ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeShort;
                }
                else if (ChSetArr[nChCounter].ChDataSizeInt_Use == 4)
                {
                    ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeInt;
                }
                else if (ChSetArr[nChCounter].ChDataSizeInt_Use == 8)
                {
                    ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeLong;
                }
            }
            else if (ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_AdVlueUnsigned
                || ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_IntegerUnsigned)
            {
                if (ChSetArr[nChCounter].ChDataSizeInt_Use == 2)
                {
                    ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeUshort;
                }
                else if (ChSetArr[nChCounter].ChDataSizeInt_Use == 4)
                {
                    ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeUint;
                }
                else if (ChSetArr[nChCounter].ChDataSizeInt_Use == 8)
                {
                    ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeUlong;
                }
            }
            else if (ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_Double)
            {
                ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeDouble;
            }
            else if (ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_Float)
            {
                ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeFloat;
            }
            else if (ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_Logic)
            {
                // Logic data gets the unsigned 16-bit type for sizes 2, 4 and 8 alike; other sizes
                // keep the existing value.
                if (ChSetArr[nChCounter].ChDataSizeInt_Use == 2)
                {
                    ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeUshort;
                }
                else if (ChSetArr[nChCounter].ChDataSizeInt_Use == 4)
                {
                    ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeUshort;

                }
                else if (ChSetArr[nChCounter].ChDataSizeInt_Use == 8)
                {
                    ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeUshort;

                }
            }
            else if (ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_Struct
                || ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_TimeStampRefInt
                || ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_TimeStampAbsT
                || ChSetArr[nChCounter].ChDataTypeString_Use == LoggerConstant.ChDataType_TimeStampRefT)
            {
                ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeDouble;
            }
            else
            {
                ChSetArr[nChCounter].MemChanChValueType_Use = ImportConstant.TypeDouble;
            }

        }


        /// <summary>
        /// Derives the first and last sample times from TrigTimeDateTime_Use, taking
        /// IntervalCount100psDouble_Use as the interval in 100 ps counts and TrigPosLong_Use and
        /// FileWaveTopNoLong_Use as sample indexes. Those values, DataNumLong_Use, TrigEnable_Use
        /// and IntervalDouble_Use must be set before the call.
        /// </summary>
        public void PostSetTrigFactor()
        {
            long dataleng = 0;
            // The last sample lies DataNum - 1 intervals after the first; with DataNum 0 the span
            // is 0 instead of -1 intervals.
            if (DataNumLong_Use != 0)
            {
                dataleng = DataNumLong_Use - 1;
            }
            long lastRecNowTime_OLD = (long)((dataleng) * IntervalCount100psDouble_Use);

            long trgRecNowTime_OLD = 0;
            // With FREE_RUN the trigger adds no offset, so both times are measured from the
            // trigger time using only the file's own sample positions.
            if (TrigEnable_Use == "FREE_RUN")
            {
                trgRecNowTime_OLD = 0;
            }
            else
            {
                trgRecNowTime_OLD = (long)((TrigPosLong_Use) * IntervalCount100psDouble_Use);
            }
            long firstRecNowTime_OLD = (long)((FileWaveTopNoLong_Use) * IntervalCount100psDouble_Use);

            // Dividing by 1000 turns 100 ps counts into 100 ns TimeSpan ticks, truncating toward
            // zero. Example: interval count 10000, DataNum 1001, TrigPos 100 and FileWaveTopNo 0
            // give first = -1,000,000 and last = 9,000,000 counts, so the spans are -1000 and 9000
            // ticks, that is -100 µs and 900 µs from the trigger.
            TimeSpan FirstDateTimeTs = new TimeSpan((firstRecNowTime_OLD - trgRecNowTime_OLD) /1000L);
            TimeSpan LastDateTimeTs = new TimeSpan((firstRecNowTime_OLD + lastRecNowTime_OLD - trgRecNowTime_OLD) / 1000L);
            FirstDateTimeString_Use = TrigTimeDateTime_Use + FirstDateTimeTs;
            LastDateTimeString_Use = TrigTimeDateTime_Use + LastDateTimeTs;
            // Only for intervals below 0.001 is the fine part kept: the offset modulo 10,000,000
            // counts, made non-negative by adding 10,000,000 and taking the modulus again.
            // Example: -1,000,000 stays -1,000,000, becomes 9,000,000, and remains 9,000,000.
            if (IntervalDouble_Use < 0.001)
            {
                long firstRecNowTime_new = (((firstRecNowTime_OLD - trgRecNowTime_OLD) % (10000000)) + 10000000) % (10000000);
                FirstDateTime_100ps_999999900ps_Use = firstRecNowTime_new;

                long lastRecNowTime_new = (((firstRecNowTime_OLD + lastRecNowTime_OLD - trgRecNowTime_OLD) % (10000000)) + 10000000) % (10000000);
                LastDateTime_100ps_999999900ps_Use = lastRecNowTime_new;
            }
            else
            {
                FirstDateTime_100ps_999999900ps_Use = 0;
                LastDateTime_100ps_999999900ps_Use = 0;
            }
        }

        public void PostSetUpLowLevelFactor(int nChCounter)
        {
        }
        /// <summary>
        /// Builds ChDataLabel1_2_3_Use from Label1, then "-Label2" and "-Label3" when those are not
        /// empty, so "A", "" and "X" give "A-X".
        /// </summary>
        public void PostSetDataLavelFactor(int nChCounter)
        {
            ChSetArr[nChCounter].ChDataLabel1_2_3_Use = ChSetArr[nChCounter].ChDataLabel1_Use;

            if (ChSetArr[nChCounter].ChDataLabel2_Use != string.Empty)
            {
                ChSetArr[nChCounter].ChDataLabel1_2_3_Use = ChSetArr[nChCounter].ChDataLabel1_2_3_Use + "-" + ChSetArr[nChCounter].ChDataLabel2_Use;
            }
            if (ChSetArr[nChCounter].ChDataLabel3_Use != string.Empty)
            {
                ChSetArr[nChCounter].ChDataLabel1_2_3_Use = ChSetArr[nChCounter].ChDataLabel1_2_3_Use + "-" + ChSetArr[nChCounter].ChDataLabel3_Use;
            }
            // For each earlier channel whose current combined label equals this one, "_" and
            // nChCounter + 1 are appended; later iterations compare the updated text. For example,
            // channel 3 labelled "A" after channel 0 labelled "A" becomes "A_4".
            for (int i = 0; i < nChCounter; i++)
            {
                if (ChSetArr[nChCounter].ChDataLabel1_2_3_Use == ChSetArr[i].ChDataLabel1_2_3_Use)
                {
                    int num = nChCounter + 1;
                    string numStr = num.ToString();
                    ChSetArr[nChCounter].ChDataLabel1_2_3_Use = ChSetArr[nChCounter].ChDataLabel1_2_3_Use + "_" + numStr;
                }
            }

            // The comment is appended in parentheses after the duplicate check, so for this
            // channel it plays no part in that comparison.
            if (ChSetArr[nChCounter].ChComment_Use != string.Empty)
            {
                ChSetArr[nChCounter].ChDataLabel1_2_3_Use = ChSetArr[nChCounter].ChDataLabel1_2_3_Use + "(" + ChSetArr[nChCounter].ChComment_Use + ")";
            }
        }

        /// <summary>
        /// Returns, as text, the power of ten of the last non-zero digit in the value's six-decimal
        /// mantissa, or "0" when strValue does not parse. N is floor(log10|x|), or 0 for zero; rlt
        /// is the position of the last non-zero digit after the point in the E6 form. Example:
        /// "0.0125" gives N = -2 and "1.250000E-002" gives rlt = 2, so "-4"; "1200" gives 3 - 1, so
        /// "2".
        /// </summary>
        public string ValueToDigit(string strValue)
        {

            string ret = "0";


            double target;

            if (double.TryParse(strValue, out target))
            {
                double absTarget = Math.Abs(target);

                double n10 = 0;

                if (absTarget != 0)
                {
                    n10 = Math.Log10(absTarget);
                }

                int N = (int)Math.Floor(n10);

                string str = absTarget.ToString("E6");
                int length = str.Length;

                int i = 0, rlt = 0;
                bool flg = false;

                // Only digits after a '.' are counted, so if the current culture writes a
                // different decimal separator, rlt stays 0 and the result is just N.
                for (int j = 0; j < length; j++)
                {
                    if (str[j] == '.')
                    {
                        flg = true;
                    }
                    else if (str[j] == 'E')
                    {
                        break;
                    }
                    else
                    {
                        if (flg == true)
                        {
                            i++;
                            if (str[j] != '0')
                            {
                                rlt = i;
                            }
                        }
                    }
                }
                var rltDigit = (N - rlt);

                ret = rltDigit.ToString("D");
            }
            return ret;
        }

        /// <summary>
        /// Applies every pair of DiceSpecialUnitLR841x0x to unitStr in turn; text without any of
        /// the codes comes back unchanged.
        /// </summary>
        public string ConvertSpecialUnitLR841x0x(string unitStr)
        {
            foreach (KeyValuePair<string, string> pair in DiceSpecialUnitLR841x0x)
            {
                unitStr = unitStr.Replace(pair.Key, pair.Value);
            }

            return unitStr;
        }

        /// <summary>
        /// Applies every control-character pair of DiceSpecialCommentLR841x0x to commentStr in
        /// turn; other characters are left as they are.
        /// </summary>
        public string ConvertSpecialCommentLR841x0x(string commentStr)
        {
            foreach (KeyValuePair<string, string> pair in DiceSpecialCommentLR841x0x)
            {
                commentStr = commentStr.Replace(pair.Key, pair.Value);
            }

            return commentStr;
        }
    }


}
