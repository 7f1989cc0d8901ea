/*
 * Reads the header of a logger recording file from a BinaryReader and fills a shared
 * ReadHeaderCommon object with file-wide settings and one entry per waveform channel. The
 * constructor stores fixed format values, decodes the first 512-byte block, then reads each
 * further header block and hands it to a private parser chosen by the block's identifier. Every
 * block is read as 12-byte fields, each decoded as Shift-JIS text with NUL characters trimmed from
 * both ends. Channel blocks work in pairs: the HWC1 parser appends a channel and sets ChCounter,
 * and the HWC2 parser completes that same channel. HU blocks must come before the channels that
 * look up unit names in UnitNameStr. Most values are stored twice, as typed properties and as text
 * in HeaderCommDict or HeaderChDict under four-letter keys.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    /// <summary>
    /// LR841x0x　ヘッダ情報読み込みクラス
    /// </summary>
    public class ReadHeaderLR841x0x
    {
        /// <summary>
        /// CH 番号　1オリジン
        /// </summary>
        public Int32 ChCounter { get; private set; }

        /// <summary>
        /// 記録データの検出エラー数
        /// </summary>
        public Int32 RecordDataErrorCount { get; private set; }

        /// <summary>
        /// ヘッダブロック識別名
        /// </summary>
        public String HeadID { get; private set; }

        /// <summary>
        /// 単位名称
        /// </summary>
        public String[] UnitNameStr { get; private set; }

        /// <summary>
        /// ヘッダブロックサイズ
        /// </summary>
        public static readonly Int32 HEAD_BLOCK_SIZE = 512;

        /// <summary>
        /// データサイズ(ヘッダブロックの最小単位)
        /// </summary>
        public static readonly Int32 HEAD_DATA_SIZE = 12;

        /// <summary>
        /// .MEM/.REC ヘッダ情報読み込みのコンストラクタ
        /// </summary>
        /// <param name="brMEM"></param>
        /// <param name="rhcCommon"></param>
        public ReadHeaderLR841x0x(BinaryReader brMEM, ReadHeaderCommon rhcCommon)
        {
            // 文字コード(ホード固定情報)
            rhcCommon.CharCode_Use = "SJIS";
            // Each fixed setting is written both to its property and to HeaderCommDict, so both
            // views of the header stay in step.
            rhcCommon.HeaderCommDict["CODE"] = rhcCommon.CharCode_Use;

            // ファイル情報(ホード固定情報)
            rhcCommon.FileData_NotUse = "REC_WAVE";
            rhcCommon.HeaderCommDict["FTYP"] = rhcCommon.FileData_NotUse;

            // データ配置 ==========================================
            rhcCommon.DataArrangementString_Use = "STRIPE";
            rhcCommon.HeaderCommDict["ORDR"] = rhcCommon.DataArrangementString_Use;
            // Stays 0 when the text has no entry in the lookup table; the same default applies to
            // the endian value below.
            rhcCommon.DataArrangementInt_Use = 0;
            if (LoggerConstant.DiceDataArrangement.ContainsKey(rhcCommon.DataArrangementString_Use))
            {
                rhcCommon.DataArrangementInt_Use = LoggerConstant.DiceDataArrangement[rhcCommon.DataArrangementString_Use];
            }
            // データ配置 ==========================================

            // データ並び順 ==========================================
            rhcCommon.DataEndiantString_Use = "BE";
            rhcCommon.HeaderCommDict["ENDI"] = rhcCommon.DataEndiantString_Use;
            // The numeric endian value comes from the same kind of lookup, with 0 as the default
            // for an unknown key.
            rhcCommon.DataEndiantInt_Use = 0;
            if (LoggerConstant.DiceDataEndian.ContainsKey(rhcCommon.DataEndiantString_Use))
            {
                rhcCommon.DataEndiantInt_Use = LoggerConstant.DiceDataEndian[rhcCommon.DataEndiantString_Use];
            }
            // データ並び順 ==========================================

            // タイムスタンプ方式
            rhcCommon.TimeStamp_NotUse = "TS_NONE";
            rhcCommon.HeaderCommDict["TSTP"] = rhcCommon.TimeStamp_NotUse;

            // チャネルデータモード
            rhcCommon.ChDataMode_Use = "SIMPLE";
            rhcCommon.HeaderCommDict["DMOD"] = rhcCommon.ChDataMode_Use;

            // Holds the number of 512-byte header blocks. It sets both the waveform data address
            // and how many blocks the loop below reads.
            Int32 headBSize = 0;
            string istr = string.Empty;
            string sstr = string.Empty;

            // 波形データCH のCH 番号初期化
            ChCounter = 0;

            // 記録データの検出エラー数
            RecordDataErrorCount = 0;

            // 単位名称ヘッド配列初期化
            UnitNameStr = new string[8];

            // .MEMファイル　ファイルヘッダ読み込み
            byte[] bMEMFileHead = brMEM.ReadBytes(HEAD_BLOCK_SIZE);

            // 波形データ情報部へのアドレスを求める
            headBSize = System.Convert.ToInt32(System.Text.Encoding.GetEncoding("shift_jis").GetString(bMEMFileHead, HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0'));
            // Field 1 (bytes 12–23) gives the header size in blocks. For example, the text "4"
            // gives 4 × 512 = 2048 as the byte address of the waveform data. Empty or non-numeric
            // text makes Convert.ToInt32 throw FormatException.
            rhcCommon.SectionDataWaveAddress_Use = headBSize * HEAD_BLOCK_SIZE;

            // データ形式
            string strType = System.Text.Encoding.GetEncoding("shift_jis").GetString(bMEMFileHead, 2 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
            string modelName = string.Empty;
            // Only these four type codes get the "LR" prefix, so "8416" becomes "LR8416". Any
            // other text is used unchanged as the model name. A later HS block can overwrite this
            // name.
            if (strType == "8410" || strType == "8416" || strType == "8432" || strType == "8400")
            {
                modelName = "LR" + strType;
            }
            else
            {
                modelName = strType;
            }

            // 設備情報格納変数
            rhcCommon.InfoModelName_Use = modelName;
            // Later parsers compare ModelName_Use with "LR8410" and "LR8416" to choose between two
            // block layouts, so this value steers unit-name and label handling.
            rhcCommon.ModelName_Use = modelName;

            // バージョン
            string strDataVersion = System.Text.Encoding.GetEncoding("shift_jis").GetString(bMEMFileHead, 3 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');

            // 設備情報格納変数
            rhcCommon.InfoFirmwareVersion_Use = strDataVersion;
            // Field 3 is kept as text only and is never parsed as a number.
            rhcCommon.FirmwareVersion_Use = strDataVersion;
            rhcCommon.HeaderCommDict["MVER"] = strDataVersion;

            // 収録開始日時
            istr = System.Text.Encoding.GetEncoding("shift_jis").GetString(bMEMFileHead, 7 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
            // Fields 7 and 8 hold the start date and the start time as separate texts.
            sstr = System.Text.Encoding.GetEncoding("shift_jis").GetString(bMEMFileHead, 8 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');

            // The date text gets a "20" prefix and is joined with the time and ".000".
            // DateTime.Parse uses the current culture, and it throws FormatException if the
            // combined text is not a date it accepts.
            string trigTime = "20" + istr + " " + sstr + ".000";
            rhcCommon.TrigTimeString_Use = trigTime;
            rhcCommon.HeaderCommDict["TTIM"] = trigTime;
            rhcCommon.TrigTimeDateTime_Use = DateTime.Parse(trigTime);

            // コメント
            string TitleComment = System.Text.Encoding.GetEncoding("shift_jis").GetString(bMEMFileHead, 29 * HEAD_DATA_SIZE, HEAD_DATA_SIZE * 4).Trim('\0');
            // Fields 29 to 32 (48 bytes from offset 348) form one comment. It passes through
            // ConvertSpecialCommentLR841x0x before it is stored.
            rhcCommon.TitleComment_NotUse = rhcCommon.ConvertSpecialCommentLR841x0x(TitleComment);
            rhcCommon.HeaderCommDict["TCOM"] = rhcCommon.TitleComment_NotUse;

            // トリガ条件
            string TrigEnable = System.Text.Encoding.GetEncoding("shift_jis").GetString(bMEMFileHead, 40 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
            // Field 40 is kept as raw text. The trigger settings are derived later by
            // PostSetTrigFactor.
            rhcCommon.TrigEnable_Use = TrigEnable;
            rhcCommon.HeaderCommDict["TENA"] = TrigEnable;

            // Block 0 was already read above, so this loop reads blocks 1 to headBSize − 1. If the
            // reader started at file offset 0, it then sits at SectionDataWaveAddress_Use. A count
            // of 0 or 1 reads no further blocks.
            for (int sNoEach = 1; sNoEach < headBSize; sNoEach++)
            {
                // .MEM/.REC 各ヘッダブロック読み込み
                byte[] bSectionEach = brMEM.ReadBytes(HEAD_BLOCK_SIZE);

                // ヘッダブロックID識別
                HeadID = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 0, HEAD_DATA_SIZE).Trim('\0');

                // Maps each block identifier from field 0 to its parser. An identifier not in the
                // table is skipped, but its 512 bytes have still been consumed, so later blocks
                // stay aligned.
                Dictionary<String, Action<ReadHeaderCommon, Byte[]>> dicHead
                    = new Dictionary<string, Action<ReadHeaderCommon, byte[]>>
                    {
                        { "HW-001", ReadHeaderLR841x0x_HW_001 },
                        { "HU-001", ReadHeaderLR841x0x_HU_001 },
                        { "HU-002", ReadHeaderLR841x0x_HU_002 },
                        { "HWC1", ReadHeaderLR841x0x_HWC1 },
                        { "HWC2", ReadHeaderLR841x0x_HWC2 },
                        { "HS", ReadHeaderLR841x0x_Hs }
                    };

                if (dicHead.ContainsKey(HeadID))
                {
                    // Parsers run in file order and share ChCounter and UnitNameStr. Their result
                    // therefore depends on block order: HU before HWC1, each HWC1 before its HWC2,
                    // and HS before any block that tests the model name.
                    dicHead[HeadID].Invoke(rhcCommon, bSectionEach);
                }
            }



            // CH 数
            //　表示ch数
            int ch = rhcCommon.ChSetArr.Count;

            // Only HWC1 blocks of the five accepted channel types add entries to ChSetArr. This
            // count is stored as both the individual and the total channel count, as text and as
            // an integer.
            var chStr = ch.ToString();
            rhcCommon.ChNumKobetuString_Use = chStr;
            rhcCommon.HeaderCommDict["CNM2"] = chStr;
            rhcCommon.ChNumKobetuInt_Use = System.Convert.ToInt32(chStr);

            rhcCommon.ChNumMatomeString_Use = chStr;
            rhcCommon.HeaderCommDict["CNM1"] = chStr;
            rhcCommon.ChNumMatomeInt_Use = System.Convert.ToInt32(chStr);
        }

        #region ReadHeaderLR841x0x_HW_001                                                                          .<summary>
        /// <summary>
        /// HW-001 ブロック解析
        /// </summary>
        /// <param name="rhcCommon">共通ヘッダ情報格納クラス</param>
        /// <param name="bSectionEach">指定ヘッダブロック</param>
        private void ReadHeaderLR841x0x_HW_001(ReadHeaderCommon rhcCommon, Byte[] bSectionEach)
        {
            // Field 2 is one key into four LoggerConstant tables. An unknown key makes the indexer
            // throw KeyNotFoundException, so the table must contain every value the file can hold.
            string strSampleispd = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 2 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');

            //記録周期
            rhcCommon.IntervalString_Use = LoggerConstant.DiceSampleSamp[strSampleispd];
            rhcCommon.HeaderCommDict["SAMP"] = rhcCommon.IntervalString_Use;

            //単位
            rhcCommon.IntervalUnitString_Use = LoggerConstant.DiceSampleSeco[strSampleispd];
            rhcCommon.HeaderCommDict["SECO"] = rhcCommon.IntervalUnitString_Use;

            // The interval as a double and as a count of 100 ps steps come from parallel tables
            // indexed by the same key.
            rhcCommon.IntervalDouble_Use = LoggerConstant.DiceSampleintervalDouble[strSampleispd];
            rhcCommon.IntervalCount100psDouble_Use = LoggerConstant.DiceSampleIntervalCount100psDouble[strSampleispd];

            // 記録周期(通常・イベント)
            rhcCommon.IntervalTypeString_Use = "NORMAL";

            //データ点数(指定行のデータ読み出し)
            string strDataCpw = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 3 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
            // Fields 3, 4 and 6 each hold decimal text. Convert.ToInt64 throws FormatException on
            // empty text, for example an all-NUL field.
            rhcCommon.DataNumString_Use = strDataCpw;
            rhcCommon.HeaderCommDict["DNUM"] = strDataCpw;
            rhcCommon.DataNumLong_Use = System.Convert.ToInt64(strDataCpw);

            //トリガ点
            string strTrigpos = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 4 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
            rhcCommon.TrigPosString_Use = strTrigpos;
            rhcCommon.HeaderCommDict["TPOS"] = strTrigpos;
            rhcCommon.TrigPosLong_Use = System.Convert.ToInt64(strTrigpos);

            //読み出しバイト数(トリガ点N目から)
            string strOffsetN = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 6 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
            rhcCommon.FileWaveTopNoString_Use = strOffsetN;
            rhcCommon.HeaderCommDict["FTOP"] = strOffsetN;
            rhcCommon.FileWaveTopNoLong_Use = System.Convert.ToInt64(strOffsetN);

            // 不連続ファイルのための変数。ストライプ幅
            // LR1008仕様ではBYTE数-CH数(表示CH数×2バイト)で出しているので.NETプログラム向けにデコードが必要
            string strStripewidth = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 7 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
            // Field 7 holds two numbers joined by '-'. For example, "0016-0024" splits into "0016"
            // and "0024".
            string[] strWidth = strStripewidth.Split('-');

            // Only the second part is used, with leading zeros removed: "0024" becomes "24",
            // giving a stripe size of 24. Text without '-' throws IndexOutOfRangeException. A part
            // made only of zeros becomes empty, and Convert.ToInt32 then throws FormatException.
            string sDataAngeW = strWidth[1];
            sDataAngeW = sDataAngeW.TrimStart('0');

            // 波形データCH配列は　チャネルヘッド数　×　波形データ数 で求められる
            rhcCommon.StripeSizeString_Use = sDataAngeW;
            rhcCommon.HeaderCommDict["SSIZ"] = sDataAngeW;
            rhcCommon.StripeSizeInt_Use = System.Convert.ToInt32(sDataAngeW);
        }
        #endregion                                                                              .ReadHeaderLR841x0x_HW_001 end

        #region ReadHeaderLR841x0x_HU_001                                                                          .<summary>
        /// <summary>
        /// HU_001 ブロック解析
        /// </summary>
        /// <param name="rhcCommon">共通ヘッダ情報格納クラス</param>
        /// <param name="bSectionEach">指定ヘッダブロック</param>
        private void ReadHeaderLR841x0x_HU_001(ReadHeaderCommon rhcCommon, Byte[] bSectionEach)
        {
            // ユニット名称
            if (rhcCommon.ModelName_Use != "LR8410" && rhcCommon.ModelName_Use != "LR8416")
            {
                // Used only for models other than LR8410 and LR8416, judged by ModelName_Use at
                // the time of the call. It reads eight unit names 60 bytes apart, from fields 2,
                // 7, 12, up to 37. The last one ends at byte 456, inside the 512-byte block.
                for (int idx = 0; idx < 8; idx++)
                {
                    UnitNameStr[idx] = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, (2 * HEAD_DATA_SIZE + (idx * 5 * HEAD_DATA_SIZE)), HEAD_DATA_SIZE).Trim('\0');
                }
            }
        }
        #endregion                                                                              .ReadHeaderLR841x0x_HU_001 end

        #region ReadHeaderLR841x0x_HU_002                                                                     .<summary>
        /// <summary>
        /// HU_002 ブロック解析
        /// </summary>
        /// <param name="rhcCommon">共通ヘッダ情報格納クラス</param>
        /// <param name="bSectionEach">指定ヘッダブロック</param>
        private void ReadHeaderLR841x0x_HU_002(ReadHeaderCommon rhcCommon, Byte[] bSectionEach)
        {
            // ユニット名称
            if (rhcCommon.ModelName_Use == "LR8410" || rhcCommon.ModelName_Use == "LR8416")
            {
                // This layout applies only to LR8410 and LR8416. Field 1 tells which part of the
                // unit list this block holds; any text other than "1" or "2" leaves UnitNameStr
                // unchanged.
                string strHu001Cunt = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 1 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');

                if (strHu001Cunt == "1")
                {
                    // Part 1 fills entries 0–3 from fields 2, 12, 22 and 32, which are 120 bytes
                    // apart.
                    for (int idx = 0; idx < 4; idx++)
                    {
                        UnitNameStr[idx] = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, (2 * HEAD_DATA_SIZE + (idx * 10 * HEAD_DATA_SIZE)), HEAD_DATA_SIZE).Trim('\0');
                    }
                }
                else if (strHu001Cunt == "2")
                {
                    // Part 2 fills entries 4–6 from the same field positions. Entry 7 is not
                    // written by this layout, so it keeps any earlier value or stays null.
                    for (int idx = 0; idx < 3; idx++)
                    {
                        UnitNameStr[idx + 4] = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, (2 * HEAD_DATA_SIZE + (idx * 10 * HEAD_DATA_SIZE)), HEAD_DATA_SIZE).Trim('\0');
                    }
                }
            }
        }
        #endregion .ReadHeaderLR841x0x_HU001 end

        #region ReadHeaderLR841x0x_HWC1                                                                       .<summary>
        /// <summary>
        /// HWC1 ブロック解析
        /// </summary>
        /// <param name="rhcCommon">共通ヘッダ情報格納クラス</param>
        /// <param name="bSectionEach">指定ヘッダブロック</param>
        private void ReadHeaderLR841x0x_HWC1(ReadHeaderCommon rhcCommon, Byte[] bSectionEach)
        {
            // ch種類
            string strCType = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 2 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
            // Only these five channel types create a channel. For any other type nothing is added
            // and ChCounter still points at the previous channel. Every later step in this method
            // and in the HWC2 parser checks the same type set.
            if (strCType == "ANALOG" || strCType == "PULSE"
                || strCType == "LOGIC_IN" || strCType == "ALARM" || strCType == "WAVE_CALC")
            {
                string strHead1 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 5 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                // ChSetArr and HeaderChDict grow together, so one index selects both a channel and
                // its dictionary. ChCounter is the zero-based index of the channel just added.
                rhcCommon.ChSetArr.Add(new ReadHeaderWaveChCommon());
                ChCounter = rhcCommon.ChSetArr.Count - 1;

                rhcCommon.ChSetArr[ChCounter].ChBegin_Use = strHead1;
                rhcCommon.HeaderChDict.Add(new Dictionary<string, string>());
                rhcCommon.HeaderChDict[ChCounter]["CBGN"] = strHead1;

                // Field 5 holds two numbers joined by '-'. For example, "01-03" gives str1 = "1"
                // and str2 = "3" once leading zeros are removed. Text without '-' throws
                // IndexOutOfRangeException.
                string[] strHead1Arr = strHead1.Split('-');
                string str1 = strHead1Arr[0];
                str1 = str1.TrimStart('0');
                string str2 = strHead1Arr[1];
                str2 = str2.TrimStart('0');

                // These defaults hold for every type except LOGIC_IN and ALARM, which replace
                // chNoStr with a number taken from the bit mask.
                int recCH = 1;
                int recLogCH = 1;
                string chNoStr = "1";

                if (strCType == "LOGIC_IN" || strCType == "ALARM")
                {
                    // Field 7 is read as hexadecimal, and the loop counts right shifts until the
                    // value reaches zero, so i is the position of the highest set bit. For
                    // example, "0004" gives 4 → 2 → 1 → 0 with i = 2, so recLogCH = 3. A mask of 0
                    // gives 1, the same result as bit 0.
                    recCH = System.Convert.ToInt32(System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 7 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0'), 16);

                    int i = 0;

                    for (i = 0; i < 32; i++)
                    {
                        recCH = recCH >> 1;

                        if (recCH == 0)
                        {
                            break;
                        }
                    }
                    recLogCH = i + 1;

                    chNoStr = recLogCH.ToString();
                }

                string strData = string.Empty;
                string strData1 = string.Empty;
                string strData2 = string.Empty;
                // Builds two labels per channel type. ANALOG with "01-03" gives "UNIT1" and "CH3".
                // PULSE on a model other than LR8410/LR8416 with "02-05" gives "PULSE" and "P5".
                // LOGIC_IN on such a model and ALARM take their number from the bit mask, not from
                // str2.
                if (strCType == "ANALOG")
                {
                    // 波形データCHの　A/D値(符号付)
                    strData = LoggerConstant.ChDataType_AdValueSigned;
                    strData1 = "UNIT" + str1;
                    strData2 = "CH" + str2;
                }
                else if (strCType == "PULSE")
                {
                    if (rhcCommon.ModelName_Use == "LR8410" || rhcCommon.ModelName_Use == "LR8416")
                    {
                        // 波形データCHの　A/D値(なし)
                        strData = LoggerConstant.ChDataType_AdVlueUnsigned;
                        strData1 = "UNIT" + str1;
                        strData2 = "CH" + str2;
                    }
                    else
                    {
                        // 波形データCHの　A/D値(なし)
                        strData = LoggerConstant.ChDataType_AdVlueUnsigned;
                        strData1 = "PULSE";
                        strData2 = "P" + str2;
                    }
                }
                else if (strCType == "LOGIC_IN")
                {
                    if (rhcCommon.ModelName_Use == "LR8410" || rhcCommon.ModelName_Use == "LR8416")
                    {
                        strData = LoggerConstant.ChDataType_Logic;
                        strData1 = "UNIT" + str1;
                        strData2 = "CH" + str2;
                    }
                    else
                    {
                        strData = LoggerConstant.ChDataType_Logic;
                        strData1 = "LOGIC";
                        strData2 = "L" + chNoStr;
                    }
                }
                else if (strCType == "ALARM")
                {
                    strData = LoggerConstant.ChDataType_Logic;
                    strData1 = "ALARM";
                    strData2 = "ALM" + chNoStr;
                }
                else if (strCType == "WAVE_CALC")
                {
                    strData = LoggerConstant.ChDataType_Double;
                    strData1 = "WCALC";
                    strData2 = "CH" + str2;
                }

                rhcCommon.ChSetArr[ChCounter].ChDataTypeString_Use = strData;
                rhcCommon.HeaderChDict[ChCounter]["DTYP"] = strData;
                rhcCommon.ChSetArr[ChCounter].ChDataTypeInt_Use = 0;
                // The numeric data type stays 0 when the type text has no entry in DicChDataType.
                if (LoggerConstant.DicChDataType.ContainsKey(strData))
                {
                    rhcCommon.ChSetArr[ChCounter].ChDataTypeInt_Use = LoggerConstant.DicChDataType[strData];
                }
                rhcCommon.ChSetArr[ChCounter].ChDataLabel1_Use = strData1;
                rhcCommon.HeaderChDict[ChCounter]["LAB1"] = strData1;
                rhcCommon.ChSetArr[ChCounter].ChDataLabel2_Use = strData2;
                rhcCommon.HeaderChDict[ChCounter]["LAB2"] = strData2;
                // A unit name is attached only to analog channels, and to pulse and logic channels
                // of LR8410 and LR8416. Every other case leaves CUNM unset.
                if (strCType == "ANALOG" || ((rhcCommon.ModelName_Use == "LR8410" || rhcCommon.ModelName_Use == "LR8416") && (strCType == "PULSE" || strCType == "LOGIC_IN")))
                {
                    string uName = string.Empty;
                    // The unit number from the channel begin text is used as a one-based index
                    // into UnitNameStr: "01" selects entry 0. A unit of "00" becomes empty text,
                    // and Convert.ToInt32 throws FormatException. A unit above 8 throws
                    // IndexOutOfRangeException. An entry no HU block has filled gives a null name.
                    int nNameFile = System.Convert.ToInt32(str1) - 1;
                    uName = UnitNameStr[nNameFile];

                    rhcCommon.ChSetArr[ChCounter].ChUnitName_NotUse = uName;
                    rhcCommon.HeaderChDict[ChCounter]["CUNM"] = uName;
                }
            }

            string strHead2 = "";
            if (strCType == "ANALOG" || strCType == "PULSE"
                || strCType == "LOGIC_IN" || strCType == "ALARM" || strCType == "WAVE_CALC")
            {
                // Field 4 is the channel's offset within a stripe. Convert.ToInt32 throws
                // FormatException on empty text.
                strHead2 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 4 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                rhcCommon.ChSetArr[ChCounter].ChStripeOffsetString_Use = strHead2;
                rhcCommon.HeaderChDict[ChCounter]["SOFS"] = strHead2;
                rhcCommon.ChSetArr[ChCounter].ChStripeOffsetInt_Use = System.Convert.ToInt32(strHead2);
            }

            if (strCType == "ANALOG" || strCType == "PULSE"
                || strCType == "LOGIC_IN" || strCType == "ALARM" || strCType == "WAVE_CALC")
            {
                // 波形データCH「データサイズ・デジット」
                string strHead3 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 6 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                // Field 6 holds data size and digits joined by '-'. For example, "02-05" stores a
                // data size of 2. The second part is split off but not stored.
                string[] strHead3Arr = strHead3.Split('-');
                string str1 = strHead3Arr[0];
                str1 = str1.TrimStart('0');
                string str2 = strHead3Arr[1];
                str2 = str2.TrimStart('0');

                rhcCommon.ChSetArr[ChCounter].ChDataSizeString_Use = str1;
                rhcCommon.HeaderChDict[ChCounter]["DSIZ"] = str1;
                rhcCommon.ChSetArr[ChCounter].ChDataSizeInt_Use = System.Convert.ToInt32(str1);
            }

            if (strCType == "ANALOG" || strCType == "PULSE")
            {
                // A/D値サンプリング時間
                string strHead4 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 12 * HEAD_DATA_SIZE, HEAD_DATA_SIZE * 2).Trim('\0');
                // Fields 12 and 13 (24 bytes) hold the A/D rate as text. The text is stored as
                // read, even when it does not parse.
                rhcCommon.ChSetArr[ChCounter].ChAdRateString_NotUse = strHead4;
                rhcCommon.HeaderChDict[ChCounter]["ADRT"] = strHead4;

                double dHead4 = 0;
                // Double.TryParse uses the current culture. On failure the error count goes up and
                // this block assigns no rate to the channel, but the text is still stored. The
                // offset, scaling rate and scaling offset below follow the same rule.
                if (Double.TryParse(strHead4, out dHead4))
                {

                    rhcCommon.ChSetArr[ChCounter].ChAdRateDouble_NotUse = dHead4;
                }
                else
                {
                    this.RecordDataErrorCount++;
                }

                // The digit count comes from the rate text through ValueToDigit. Convert.ToInt32
                // throws FormatException if the result is not integer text.
                string strHead5 = rhcCommon.ValueToDigit(strHead4);
                rhcCommon.ChSetArr[ChCounter].ChAdDigitString_NotUse = strHead5;
                rhcCommon.HeaderChDict[ChCounter]["ADDG"] = strHead5;
                rhcCommon.ChSetArr[ChCounter].ChAdDigitInt_NotUse = System.Convert.ToInt32(strHead5);

                // Fields 14 and 15 (24 bytes) hold the A/D offset.
                string strHead6 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 14 * HEAD_DATA_SIZE, HEAD_DATA_SIZE * 2).Trim('\0');
                rhcCommon.ChSetArr[ChCounter].ChAdOffsetString_NotUse = strHead6;
                rhcCommon.HeaderChDict[ChCounter]["ADOF"] = strHead6;

                double dHead6 = 0;
                if (Double.TryParse(strHead6, out dHead6))
                {
                    rhcCommon.ChSetArr[ChCounter].ChAdOffsetDouble_NotUse = dHead6;
                }
                else
                {
                    this.RecordDataErrorCount++;
                }

                // A/D値単位
                string strHead7 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 16 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                // The unit (field 16), input mode (field 24) and scaling setting (field 18) are
                // read together to choose a symbol. With mode "TC" or "TEMP", scaling "OFF" and
                // unit "C", the unit becomes "℃". With mode "REGISTANCE", "OHM" becomes "Ω". Any
                // other mix keeps the text, which then passes through ConvertSpecialUnitLR841x0x.
                string strHead11 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 24 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                string strHead8 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 18 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                if (strHead11 == "TC" || strHead11 == "TEMP")
                {
                    if (strHead8 == "OFF" && strHead7 == "C")
                    {
                        strHead7 = "℃";
                    }
                }
                else if (strHead11 == "REGISTANCE")
                {
                    if (strHead8 == "OFF" && strHead7 == "OHM")
                    {
                        strHead7 = "Ω";
                    }
                }
                rhcCommon.ChSetArr[ChCounter].ChAdUnit_NotUse = rhcCommon.ConvertSpecialUnitLR841x0x(strHead7);
                rhcCommon.HeaderChDict[ChCounter]["ADUN"] = rhcCommon.ChSetArr[ChCounter].ChAdUnit_NotUse;

                // スケーリング設定
                string strHead8a = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 18 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                // Field 18 is read again as the scaling setting. Its exact value "OFF" picks the
                // branch below.
                rhcCommon.ChSetArr[ChCounter].ChScaling_NotUse = strHead8a;
                rhcCommon.HeaderChDict[ChCounter]["SCAL"] = strHead8a;

                // スケーリング倍率
                string strHead9 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 19 * HEAD_DATA_SIZE, HEAD_DATA_SIZE * 2).Trim('\0');
                // Fields 19 and 20 (24 bytes) hold the scaling factor.
                rhcCommon.ChSetArr[ChCounter].ChScalingRateString_NotUse = strHead9;
                rhcCommon.HeaderChDict[ChCounter]["SCRT"] = strHead9;

                double dHead9 = 0;
                if (Double.TryParse(strHead9, out dHead9))
                {

                    rhcCommon.ChSetArr[ChCounter].ChScalingRateDouble_NotUse = dHead9;
                }
                else
                {
                    this.RecordDataErrorCount++;
                }

                // スケーリングオフセット
                string strHead10 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 21 * HEAD_DATA_SIZE, HEAD_DATA_SIZE * 2).Trim('\0');
                // Fields 21 and 22 (24 bytes) hold the scaling offset.
                rhcCommon.ChSetArr[ChCounter].ChScalingOffsetString_NotUse = strHead10;
                rhcCommon.HeaderChDict[ChCounter]["SCOF"] = strHead10;

                double dHead10 = 0;
                if (Double.TryParse(strHead10, out dHead10))
                {

                    rhcCommon.ChSetArr[ChCounter].ChScalingOffsetDouble_NotUse = dHead10;
                }
                else
                {
                    this.RecordDataErrorCount++;
                }

                // スケーリング単位
                string strHead11a = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 23 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                // Field 23 holds the scaling unit. It goes through the same conversion as the A/D
                // unit but without the ℃/Ω replacement.
                rhcCommon.ChSetArr[ChCounter].ChScalingUnit_NotUse = rhcCommon.ConvertSpecialUnitLR841x0x(strHead11a);
                rhcCommon.HeaderChDict[ChCounter]["SCUN"] = rhcCommon.ChSetArr[ChCounter].ChScalingUnit_NotUse;

                // "OFF" copies the A/D rate, offset, unit and digits as the channel's values. Any
                // other text, empty text included, takes the scaled branch.
                if (rhcCommon.ChSetArr[ChCounter].ChScaling_NotUse == "OFF")
                {
                    rhcCommon.ChSetArr[ChCounter].ChRateString_Use = rhcCommon.ChSetArr[ChCounter].ChAdRateString_NotUse;
                    rhcCommon.HeaderChDict[ChCounter]["CHRT"] = rhcCommon.ChSetArr[ChCounter].ChAdRateString_NotUse;

                    rhcCommon.ChSetArr[ChCounter].ChRateDouble_Use = rhcCommon.ChSetArr[ChCounter].ChAdRateDouble_NotUse;

                    rhcCommon.ChSetArr[ChCounter].ChOffsetString_Use = rhcCommon.ChSetArr[ChCounter].ChAdOffsetString_NotUse;
                    rhcCommon.HeaderChDict[ChCounter]["CHOF"] = rhcCommon.ChSetArr[ChCounter].ChAdOffsetString_NotUse;

                    rhcCommon.ChSetArr[ChCounter].ChOffsetDouble_Use = rhcCommon.ChSetArr[ChCounter].ChAdOffsetDouble_NotUse;

                    rhcCommon.ChSetArr[ChCounter].ChUnit_Use = rhcCommon.ChSetArr[ChCounter].ChAdUnit_NotUse;
                    rhcCommon.HeaderChDict[ChCounter]["CHUN"] = rhcCommon.ChSetArr[ChCounter].ChAdUnit_NotUse;

                    rhcCommon.ChSetArr[ChCounter].ChDigitString_Use = rhcCommon.ChSetArr[ChCounter].ChAdDigitString_NotUse;
                    rhcCommon.HeaderChDict[ChCounter]["CHDG"] = rhcCommon.ChSetArr[ChCounter].ChAdDigitString_NotUse;

                    rhcCommon.ChSetArr[ChCounter].ChDigitInt_Use = System.Convert.ToInt32(rhcCommon.ChSetArr[ChCounter].ChAdDigitString_NotUse);
                }
                else
                {
                    // A/D値サンプリング時間 * スケーリング倍率
                    double add = rhcCommon.ChSetArr[ChCounter].ChAdRateDouble_NotUse * rhcCommon.ChSetArr[ChCounter].ChScalingRateDouble_NotUse;
                    // The effective rate is the A/D rate times the scaling factor, in "E6" format.
                    // For example, 0.001 × 2 gives 0.002, stored as "2.000000E-003". A factor that
                    // failed to parse contributes whatever value the property already held.
                    String scriptRate = add.ToString("E6");
                    rhcCommon.ChSetArr[ChCounter].ChRateString_Use = scriptRate;
                    rhcCommon.HeaderChDict[ChCounter]["CHRT"] = scriptRate;
                    rhcCommon.ChSetArr[ChCounter].ChRateDouble_Use = add;

                    rhcCommon.ChSetArr[ChCounter].ChOffsetString_Use = rhcCommon.ChSetArr[ChCounter].ChScalingOffsetString_NotUse;
                    rhcCommon.HeaderChDict[ChCounter]["CHOF"] = rhcCommon.ChSetArr[ChCounter].ChScalingOffsetString_NotUse;

                    rhcCommon.ChSetArr[ChCounter].ChOffsetDouble_Use = rhcCommon.ChSetArr[ChCounter].ChScalingOffsetDouble_NotUse;

                    rhcCommon.ChSetArr[ChCounter].ChUnit_Use = rhcCommon.ChSetArr[ChCounter].ChScalingUnit_NotUse;
                    rhcCommon.HeaderChDict[ChCounter]["CHUN"] = rhcCommon.ChSetArr[ChCounter].ChScalingUnit_NotUse;

                    // The same product is formatted again, and ValueToDigit derives the digit
                    // count from that text rather than from the scaling factor alone.
                    double scriptDigitDbl = rhcCommon.ChSetArr[ChCounter].ChAdRateDouble_NotUse * rhcCommon.ChSetArr[ChCounter].ChScalingRateDouble_NotUse;
                    string scriptDigit = scriptDigitDbl.ToString("E6");
                    string scriptDigit2 = rhcCommon.ValueToDigit(scriptDigit);
                    rhcCommon.ChSetArr[ChCounter].ChDigitString_Use = scriptDigit2;
                    rhcCommon.HeaderChDict[ChCounter]["CHDG"] = scriptDigit2;

                    rhcCommon.ChSetArr[ChCounter].ChDigitInt_Use = System.Convert.ToInt32(scriptDigit2);
                }
            }
            else if (strCType == "WAVE_CALC")
            {
                // WAVE_CALC channels take their unit from field 39 without conversion. Rate,
                // offset and digits are not set for this type in this block.
                string strHead8 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 39 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                rhcCommon.ChSetArr[ChCounter].ChUnit_Use = strHead8;
                rhcCommon.HeaderChDict[ChCounter]["CHUN"] = rhcCommon.ChSetArr[ChCounter].ChUnit_Use;
            }

            if (strCType == "ANALOG" || strCType == "PULSE")
            {
                // 入力モード
                string strHead11 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 24 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                // Field 24 is also the mode tested for the unit and range symbols, and is stored
                // here as the input mode.
                rhcCommon.ChSetArr[ChCounter].ChInputMode_NotUse = strHead11;
                rhcCommon.HeaderChDict[ChCounter]["CIPT"] = strHead11;
            }

            if (strCType == "ANALOG" || strCType == "PULSE")
            {
                // レンジ
                string strHead12 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 25 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                string strHead13 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 24 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');

                if (strHead13 == "TC" || strHead13 == "TEMP")
                {
                    // Replace changes every 'C' in the range text, so "100C" becomes "100℃". Any
                    // other 'C' in the text is replaced too.
                    strHead12 = strHead12.Replace("C", "℃");
                }
                else if (strHead13 == "REGISTANCE")
                {
                    strHead12 = strHead12.Replace("OHM", "Ω");
                }
                rhcCommon.ChSetArr[ChCounter].ChRange_NotUse = strHead12;
                rhcCommon.HeaderChDict[ChCounter]["CRNG"] = strHead12;
            }

            if (strCType == "ANALOG" || strCType == "PULSE" || strCType == "LOGIC_IN")
            {
                // LPF/数字減衰
                string strHead14 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 27 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                // In this block field 27 is the filter setting, while the HWC2 parser reads field
                // 27 of its own block as the display color.
                rhcCommon.ChSetArr[ChCounter].ChLpf_NotUse = strHead14;
                rhcCommon.HeaderChDict[ChCounter]["CLPF"] = strHead14;
            }
        }
        #endregion .ReadHeaderLR841x0x_HWC1 end

        #region ReadHeaderLR841x0x_HWC2                                                                       .<summary>
        /// <summary>
        /// HWC2 ブロック解析
        /// </summary>
        /// <param name="rhcCommon">共通ヘッダ情報格納クラス</param>
        /// <param name="bSectionEach">指定ヘッダブロック</param>
        private void ReadHeaderLR841x0x_HWC2(ReadHeaderCommon rhcCommon, Byte[] bSectionEach)
        {
            // ch種類
            string strCType = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 2 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');

            // Adds no channel of its own. It writes into the channel at ChCounter, so it relies on
            // the HWC1 block read before it. With an empty ChSetArr the index throws
            // ArgumentOutOfRangeException.
            if (strCType == "LOGIC_IN" || strCType == "ALARM")
            {
                string strHead12 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 7 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                rhcCommon.ChSetArr[ChCounter].ChLogAlmBitPosString_Use = strHead12;
                rhcCommon.HeaderChDict[ChCounter]["LPOS"] = strHead12;
                // Field 7 is read as hexadecimal, so "0004" gives a bit position value of 4. The
                // text is also kept unchanged under LPOS.
                rhcCommon.ChSetArr[ChCounter].ChLogAlmBitPosInt_Use = System.Convert.ToInt32(strHead12, 16);
            }

            if (strCType == "ANALOG" || strCType == "PULSE" || strCType == "WAVE_CALC")
            {
                string strHead13 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 25 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                // Field 25 gets a "%" suffix and field 26 an "x" prefix; both are stored only as
                // display text.
                strHead13 = strHead13 + "%";
                rhcCommon.ChSetArr[ChCounter].ChDispZero_NotUse = strHead13;
                rhcCommon.HeaderChDict[ChCounter]["DZER"] = strHead13;
            }

            if (strCType == "ANALOG" || strCType == "PULSE" || strCType == "WAVE_CALC")
            {
                string strHead14 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 26 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                string strHead15 = "x" + strHead14;
                rhcCommon.ChSetArr[ChCounter].ChDispMag_NotUse = strHead15;
                rhcCommon.HeaderChDict[ChCounter]["DMAG"] = strHead15;
            }

            if (strCType == "ANALOG" || strCType == "PULSE" || strCType == "LOGIC_IN" || strCType == "ALARM" || strCType == "WAVE_CALC")
            {
                // 波形,イベント表示色
                string strRGBHead = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 27 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
                // Field 27 must be at least 11 characters, with three 3-character parts at offsets
                // 0, 4 and 8. For example, "255,128, 64" gives "255", "128" and " 64". Shorter
                // text makes Substring throw ArgumentOutOfRangeException.
                string strR = strRGBHead.Substring(0, 3);
                string strG = strRGBHead.Substring(4, 3);
                string strB = strRGBHead.Substring(8, 3);

                //OctRGB
                string r = strR.Replace(" ", string.Empty);
                string g = strG.Replace(" ", string.Empty);
                string b = strB.Replace(" ", string.Empty);
                string dispColorStringOctRGB = r + "," + g + "," + b;
                rhcCommon.ChSetArr[ChCounter].ChDispColorStringOctRGB_Use = dispColorStringOctRGB;
                rhcCommon.HeaderChDict[ChCounter]["DCOL"] = dispColorStringOctRGB;

                //HexRGB
                string[] chDispColorStringOctRGBArr = dispColorStringOctRGB.Split(new char[] { ',' });
                // Each part, with spaces already removed, is parsed as base ten and written as two
                // uppercase hex digits: 255 becomes "FF" and 64 becomes "40". A part that was all
                // spaces is empty, and Convert.ToInt32 throws FormatException.
                Int32 valR = System.Convert.ToInt32(chDispColorStringOctRGBArr[0]);
                Int32 valG = System.Convert.ToInt32(chDispColorStringOctRGBArr[1]);
                Int32 valB = System.Convert.ToInt32(chDispColorStringOctRGBArr[2]);
                rhcCommon.ChSetArr[ChCounter].ChDispColorStringHexRGB_NotUse = valR.ToString("X2") + "," + valG.ToString("X2") + "," + valB.ToString("X2");
                rhcCommon.ChSetArr[ChCounter].ChDispColorStringHexR_NotUse = valR.ToString("X2");
                rhcCommon.ChSetArr[ChCounter].ChDispColorStringHexG_NotUse = valG.ToString("X2");
                rhcCommon.ChSetArr[ChCounter].ChDispColorStringHexB_NotUse = valB.ToString("X2");
            }

            if (strCType == "ANALOG" || strCType == "PULSE" || strCType == "LOGIC_IN" || strCType == "ALARM" || strCType == "WAVE_CALC")
            {
                // 波形コメント
                string strHead17 = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 34 * HEAD_DATA_SIZE, HEAD_DATA_SIZE * 4).Trim('\0');
                // Fields 34 to 37 (48 bytes) form the channel comment. It uses the same conversion
                // as the file title comment.
                rhcCommon.ChSetArr[ChCounter].ChComment_Use = rhcCommon.ConvertSpecialCommentLR841x0x(strHead17);
                rhcCommon.HeaderChDict[ChCounter]["CCOM"] = rhcCommon.ChSetArr[ChCounter].ChComment_Use;
            }

            if (strCType == "ANALOG")
            {
                string strTmp = string.Empty;
                // Adds five fixed special-value entries to each analog channel. Each text is split
                // at the comma into a label part and a numeric key part, and the full text is also
                // stored.
                for (int nSpcl = 0; nSpcl < 5; nSpcl++)
                {
                    if (nSpcl == 0)
                    {
                        strTmp = "OVER,32767";
                    }
                    else if (nSpcl == 1)
                    {
                        strTmp = "BURNOUT,32766";
                    }
                    else if (nSpcl == 2)
                    {
                        strTmp = "NONE,32765";
                    }
                    else if (nSpcl == 3)
                    {
                        strTmp = "INVALID,32763";
                    }
                    else if (nSpcl == 4)
                    {
                        strTmp = "-OVER,-32768";
                    }

                    string[] strTmpArr = strTmp.Split(new char[] { ',' });
                    rhcCommon.ChSetArr[ChCounter].ChSpacialArr.Add(new ReadHeaderWaveSpecialCommon()
                    {
                        ChSpecialValue_Use = strTmp,
                        ChSpecialValueMoji_Val_Use = strTmpArr[0],
                        ChSpecialValueSuti_Key_Use = strTmpArr[1],
                    });
                    Int32 spclCnt = rhcCommon.ChSetArr[ChCounter].ChSpacialArr.Count;
                    String no = spclCnt.ToString();
                    // The key number is the list count after the add, so an empty list gives "SPCL
                    // 1" to "SPCL 5". The key contains a space, unlike the other four-letter keys.
                    // Entries already in the list shift the numbering.
                    rhcCommon.HeaderChDict[ChCounter]["SPCL " + no] = strTmp;
                }
            }

            if (strCType == "PULSE")
            {
                if (rhcCommon.ModelName_Use == "LR8410" || rhcCommon.ModelName_Use == "LR8416")
                {
                    string strTmp = string.Empty;
                    // Pulse channels on LR8410 and LR8416 get two fixed entries, numbered the same
                    // way.
                    for (int nSpcl = 0; nSpcl < 2; nSpcl++)
                    {
                        if (nSpcl == 0)
                        {
                            strTmp = "OVER,2147483647";
                        }
                        else if (nSpcl == 1)
                        {
                            strTmp = "NONE,2147483645";
                        }
                        
                        string[] strTmpArr = strTmp.Split(new char[] { ',' });
                        rhcCommon.ChSetArr[ChCounter].ChSpacialArr.Add(new ReadHeaderWaveSpecialCommon()
                        {
                            ChSpecialValue_Use = strTmp,
                            ChSpecialValueMoji_Val_Use = strTmpArr[0],
                            ChSpecialValueSuti_Key_Use = strTmpArr[1],
                        });
                        Int32 spclCnt = rhcCommon.ChSetArr[ChCounter].ChSpacialArr.Count;
                        String no = spclCnt.ToString();
                        rhcCommon.HeaderChDict[ChCounter]["SPCL " + no] = strTmp;
                    }
                }
            }

            if (strCType == "PULSE")
            {
                if (rhcCommon.ModelName_Use != "LR8410" && rhcCommon.ModelName_Use != "LR8416")
                {
                    string strTmp = string.Empty;
                    // Pulse channels on other models get a single fixed entry. The model test uses
                    // ModelName_Use as set when this block is parsed.
                    for (int nSpcl = 0; nSpcl < 1; nSpcl++)
                    {
                        if (nSpcl == 0)
                        {
                            strTmp = "OVER,1073741823";
                        }
                        
                        string[] strTmpArr = strTmp.Split(new char[] { ',' });
                        rhcCommon.ChSetArr[ChCounter].ChSpacialArr.Add(new ReadHeaderWaveSpecialCommon()
                        {
                            ChSpecialValue_Use = strTmp,
                            ChSpecialValueMoji_Val_Use = strTmpArr[0],
                            ChSpecialValueSuti_Key_Use = strTmpArr[1],
                        });
                        Int32 spclCnt = rhcCommon.ChSetArr[ChCounter].ChSpacialArr.Count;
                        String no = spclCnt.ToString();
                        rhcCommon.HeaderChDict[ChCounter]["SPCL " + no] = strTmp;
                    }
                }
            }

            if (strCType == "ANALOG" || strCType == "PULSE" || strCType == "LOGIC_IN" || strCType == "ALARM" || strCType == "WAVE_CALC")
            {
                // The end marker copies the begin text from the HWC1 block. The PostSet calls run
                // after every field of the channel is filled, once for each HWC2 block of an
                // accepted type. PostSetTrigFactor takes no channel index.
                rhcCommon.ChSetArr[ChCounter].ChEnd_Use = rhcCommon.ChSetArr[ChCounter].ChBegin_Use;
                rhcCommon.HeaderChDict[ChCounter]["CEND"] = rhcCommon.ChSetArr[ChCounter].ChBegin_Use;
                rhcCommon.PostSetVlueTypeFactor(ChCounter);
                rhcCommon.PostSetTrigFactor();
                rhcCommon.PostSetUpLowLevelFactor(ChCounter);
                rhcCommon.PostSetDataLavelFactor(ChCounter);
            }
        }
        #endregion .ReadHeaderLR841x0x_HWC2 end

        #region ReadHeaderLR841x0x_Hs                                                                         .<summary>
        /// <summary>
        /// Hs ブロック解析
        /// </summary>
        /// <param name="rhcCommon">共通ヘッダ情報格納クラス</param>
        /// <param name="bSectionEach">指定ヘッダブロック</param>
        private void ReadHeaderLR841x0x_Hs(ReadHeaderCommon rhcCommon, Byte[] bSectionEach)
        {
            // Field 30 replaces the model name derived from the file header and adds the MDEL key,
            // which nothing else in this reader sets. HU and HWC parsers that run after this block
            // test the new name, and those that ran before it used the earlier one.
            string strTmp = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 30 * HEAD_DATA_SIZE, HEAD_DATA_SIZE).Trim('\0');
            rhcCommon.InfoModelName_Use = strTmp;
            rhcCommon.ModelName_Use = strTmp;
            rhcCommon.HeaderCommDict["MDEL"] = strTmp;

            // Fields 31 and 32 (24 bytes) hold the serial number as text.
            strTmp = System.Text.Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 31 * HEAD_DATA_SIZE, HEAD_DATA_SIZE * 2).Trim('\0');
            rhcCommon.InfoSerialNo_Use = strTmp;
            rhcCommon.SerialNo_Use = strTmp;
            rhcCommon.HeaderCommDict["SERI"] = strTmp;
        }
        #endregion .ReadHeaderLR841x0x_Hs end
    }
}
