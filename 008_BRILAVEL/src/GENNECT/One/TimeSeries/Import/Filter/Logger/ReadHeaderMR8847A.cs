/*
 * Parses the text-field header of a recorder waveform file into the shared ReadHeaderCommon
 * object. It first sets the file-wide settings, which are fixed for this format, and then reads
 * the first 512-byte block for data count, timing, sampling and trigger settings. Each later
 * header block is sent by its ID to a per-channel reader. Every header field is a 12-byte
 * Shift-JIS text slot addressed by slot index within its block and trimmed of NUL padding. Each
 * value is stored in a typed property and mirrored as text under a four-letter key in
 * HeaderCommDict or the per-channel HeaderChDict. OffsetInt_Ana_Log is running state shared by the
 * channel readers: it gives each channel its byte offset within one data stripe, and its final
 * value becomes the stripe size.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    /// <summary>
    /// MR8847A用ヘッダー
    /// </summary>
    public class ReadHeaderMR8847A
    {
        /// <summary>ヘッダーブロックサイズ</summary>
        public static readonly int HEAD_BLOCK_SIZE = 512;
        /// <summary>ヘッダー項目サイズ</summary>
        public static readonly int HEAD_DATA_SIZE = 12;

        /// <summary>CHカウンタ</summary>
        public int ChCounter { get; private set; }
        /// <summary>RECORDデータ従来の箇所読み込みエラー件数</summary>
        public int RecordDataErrorCount { get; private set; }

        /// <summary>該当セクション</summary>
        public string HeadID { get; private set; }

        /// <summary>CH情報オフセット位置</summary>
        public int OffsetInt_Ana_Log { get; private set; }
        /// <summary>Calcオフセット</summary>
        public int OffsetInt_Calc { get; private set; }

        /// <summary>
        /// コンストラクタ（全行全項目読み込み）
        /// </summary>
        /// <param name="brMEM">MEMトレーサー</param>
        /// <param name="rhcCommon">ヘッダー共通部</param>
        public ReadHeaderMR8847A(BinaryReader brMEM, ReadHeaderCommon rhcCommon)
        {
            //処理用初期化
            this.OffsetInt_Ana_Log = 0;
            this.OffsetInt_Calc = 0;

            //<<共通定義値>>
            //全形態で1つファイルで共用となるので別変数として置く
            //文字コード
            rhcCommon.CharCode_Use = "SJIS";
            // These file-wide settings are constants for this format, not values read from the
            // header; each goes into its typed property and is mirrored as text in the dictionary.
            rhcCommon.HeaderCommDict["CODE"] = rhcCommon.CharCode_Use;

            //ファイルデータ
            rhcCommon.FileData_NotUse = "REC_WAVE";
            rhcCommon.HeaderCommDict["FTYP"] = rhcCommon.FileData_NotUse;

            //データ並び
            rhcCommon.DataArrangementString_Use = "STRIPE";
            rhcCommon.HeaderCommDict["ORDR"] = rhcCommon.DataArrangementString_Use;
            // The integer stays 0 when the lookup table has no entry for the string, and the
            // ContainsKey guard keeps a missing entry from throwing.
            rhcCommon.DataArrangementInt_Use = 0;
            if (LoggerConstant.DiceDataArrangement.ContainsKey(rhcCommon.DataArrangementString_Use))
            {
                rhcCommon.DataArrangementInt_Use = LoggerConstant.DiceDataArrangement[rhcCommon.DataArrangementString_Use];
            }

            //データエンディアン
            rhcCommon.DataEndiantString_Use = "BE";
            rhcCommon.HeaderCommDict["ENDI"] = rhcCommon.DataEndiantString_Use;
            // As with the data arrangement, 0 is kept when the endian table lacks the key.
            rhcCommon.DataEndiantInt_Use = 0;
            if (LoggerConstant.DiceDataEndian.ContainsKey(rhcCommon.DataEndiantString_Use))
            {
                rhcCommon.DataEndiantInt_Use = LoggerConstant.DiceDataEndian[rhcCommon.DataEndiantString_Use];
            }

            //タイムスタンプ
            //NOSUSE
            rhcCommon.TimeStamp_NotUse = "TS_NONE";
            rhcCommon.HeaderCommDict["TSTP"] = rhcCommon.TimeStamp_NotUse;

            //シリアル番号
            string strInfoNull = "000000000";
            // No serial number is read for this format; one fixed string fills both serial
            // properties and the SERI key.
            rhcCommon.InfoSerialNo_Use = strInfoNull;
            rhcCommon.SerialNo_Use = strInfoNull;
            rhcCommon.HeaderCommDict["SERI"] = strInfoNull;

            //<<生成データ>>
            int intHeadSectionCount = 0;
            this.ChCounter = 0;
            // The error count only grows when a channel field fails to parse as a double. The next
            // read takes the first 512-byte block; its slot 1 (bytes 12–23) holds the header block
            // count, and wave data starts right after the header, e.g. 5 blocks put the wave
            // address at 5 × 512 = 2560.
            this.RecordDataErrorCount = 0;

            //先頭ヘッダーブロック読み込み
            Byte[] bHead512 = brMEM.ReadBytes(ReadHeaderMR8847A.HEAD_BLOCK_SIZE);

            //ヘッドブロック数
            intHeadSectionCount = Convert.ToInt32(Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 1, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0'));
            //波形データ開始位置
            rhcCommon.SectionDataWaveAddress_Use = intHeadSectionCount * ReadHeaderMR8847A.HEAD_BLOCK_SIZE;

            //機種名
            string infoModelName = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 15, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The model name comes from slot 15 (bytes 180–191). Variant suffixes are folded into
            // a base model name in two groups, and any other name passes through unchanged before
            // it is stored as both the info and the model name.
            if (infoModelName == "MR8847-01" || infoModelName == "MR8847-01" || infoModelName == "MR8847-02")
            {
                infoModelName = "MR8847";
            }
            else if (infoModelName == "MR8847-51" || infoModelName == "MR8847-52" || infoModelName == "MR8847-53")
            {
                infoModelName = "MR8847A";
            }
            else if (infoModelName == "MR8848")
            {
                infoModelName = "MR8848";
            }

            rhcCommon.InfoModelName_Use = infoModelName;
            rhcCommon.ModelName_Use = infoModelName;
            rhcCommon.HeaderCommDict["MDEL"] = infoModelName;

            // Firmware text comes from slot 3 (bytes 36–47) and is stored without parsing.
            string infoFirmwareVersion = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 3, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            rhcCommon.InfoFirmwareVersion_Use = infoFirmwareVersion;
            rhcCommon.FirmwareVersion_Use = infoFirmwareVersion;
            rhcCommon.HeaderCommDict["MVER"] = infoFirmwareVersion;

            //元データのモードを調べ読み取りモード設定
            if (Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 4, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0') == "REC")
            {
                // Slot 4 equal to "REC" selects ENVELOPE with envelope unit 2, and the channel
                // readers then advance the stripe offset by twice the data size per channel. Any
                // other text, empty text included, gives SIMPLE.
                rhcCommon.ChDataMode_Use = "ENVELOPE";
                string strEnvelopeUnit = "2";
                rhcCommon.ChEnvelopeUnitString_Use = strEnvelopeUnit;
                rhcCommon.HeaderCommDict["ENUM"] = strEnvelopeUnit;
                rhcCommon.ChEnvelopeUnitInt_Use = Convert.ToInt32(strEnvelopeUnit);
            }
            else
            {
                rhcCommon.ChDataMode_Use = "SIMPLE";
            }
            // DMOD is written in both branches, but ENUM only exists in ENVELOPE mode.
            rhcCommon.HeaderCommDict["DMOD"] = rhcCommon.ChDataMode_Use;

            //データ数
            string strDataNum = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 6, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The data count comes from slot 6. Convert.ToInt64 throws FormatException when the
            // trimmed text is empty or not numeric, which aborts the whole constructor.
            rhcCommon.DataNumString_Use = strDataNum;
            rhcCommon.HeaderCommDict["DNUM"] = strDataNum;
            rhcCommon.DataNumLong_Use = Convert.ToInt64(strDataNum);

            //計測開始時刻
            string strTrigTime_Date = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 7, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            string strTrigTime_Time = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 8, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The date comes from slot 7 and the time from slot 8. The date is prefixed with "20"
            // to turn a two-digit year into four digits. DateTime.Parse uses the current culture
            // and throws when the joined text is not a valid date and time.
            string strTrigTime = "20" + strTrigTime_Date + " " + strTrigTime_Time;
            rhcCommon.TrigTimeString_Use = strTrigTime;
            rhcCommon.HeaderCommDict["TTIM"] = strTrigTime;
            rhcCommon.TrigTimeDateTime_Use = DateTime.Parse(strTrigTime);

            //測定周期（external(EXT)の場合は1/1Hzと扱う）
            string strSampleDiv100 = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 11, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            //使わないが、パーサの数値ズレを防ぐため、格納はする
            string strIntervalUnit = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 10, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            //使わないが、パーサの数値ズレを防ぐため、格納はする
            string strAveraging = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 12, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');

            // The slot 11 text is the key into four lookup tables, so a code that is missing from
            // any of them throws KeyNotFoundException. Slots 10 and 12 are read, but nothing
            // further is done with them.
            if (strSampleDiv100 != "EXT")
            {
                rhcCommon.IntervalString_Use = LoggerConstant.DiceTimeDiv100ToSampleSamp[strSampleDiv100];
                rhcCommon.HeaderCommDict["SAMP"] = rhcCommon.IntervalString_Use;
                rhcCommon.IntervalUnitString_Use = LoggerConstant.DiceTimeDiv100ToSampleSeco[strSampleDiv100];
                rhcCommon.HeaderCommDict["SECO"] = rhcCommon.IntervalUnitString_Use;
                rhcCommon.IntervalDouble_Use = LoggerConstant.DiceTimeDiv100ToSampleintervalDouble[strSampleDiv100];
                rhcCommon.IntervalCount100psDouble_Use = LoggerConstant.DiceTimeDiv100ToSampleIntervalCount100psDouble[strSampleDiv100];
                rhcCommon.IntervalTypeString_Use = "NORMAL";
            }
            else
            {
                // External sampling is treated as a 1 s interval. The typed interval is "1" with
                // unit "s" and the 1 s table values, while the SAMP key records "EXTERNAL".
                rhcCommon.IntervalString_Use = "1";
                rhcCommon.HeaderCommDict["SAMP"] = "EXTERNAL";
                rhcCommon.IntervalUnitString_Use = "s";
                rhcCommon.HeaderCommDict["SECO"] = rhcCommon.IntervalUnitString_Use;
                rhcCommon.IntervalDouble_Use = LoggerConstant.DiceSampleintervalDouble["1s"];
                rhcCommon.IntervalCount100psDouble_Use = LoggerConstant.DiceSampleIntervalCount100psDouble["1s"];
                rhcCommon.IntervalTypeString_Use = "EXTERNAL";
            }

            //計測開始位置（ここだけマイナス記載になるので★トリガポジションが必ず0固定になる）
            long strFileWaveTopNo = Convert.ToInt64(Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 17, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0'));
            // Slot 17 holds the start position as a negative number, and negating it gives the
            // stored FTOP value, e.g. "-2000" becomes 2000. A positive field would come out
            // negative.
            long strCalcTopNo = -1 * strFileWaveTopNo;
            string strFileWaveTopNoString = strCalcTopNo.ToString();
            rhcCommon.FileWaveTopNoString_Use = strFileWaveTopNoString;
            rhcCommon.HeaderCommDict["FTOP"] = strFileWaveTopNoString;
            // The round trip through text yields the same long as strCalcTopNo.
            rhcCommon.FileWaveTopNoLong_Use = Convert.ToInt64(strFileWaveTopNoString);

            //トリガ位置（0固定）
            string strTrigPos = "0";
            // The trigger position is always 0 for this format, whatever the header holds.
            rhcCommon.TrigPosString_Use = strTrigPos;
            rhcCommon.HeaderCommDict["TPOS"] = strTrigPos;
            rhcCommon.TrigPosLong_Use = Convert.ToInt64(strTrigPos);

            //タイトルコメント
            string strTitleComment = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 29, ReadHeaderMR8847A.HEAD_DATA_SIZE * 4).Trim('\0');
            // The title spans four slots, 29–32 (48 bytes starting at byte 348), and passes
            // through ConvertSpecialUnitLR841x0x before it is stored.
            rhcCommon.TitleComment_NotUse = rhcCommon.ConvertSpecialUnitLR841x0x(strTitleComment);
            rhcCommon.HeaderCommDict["TCOM"] = rhcCommon.TitleComment_NotUse;

            //トリガー有効かどうか
            string strTrigEnable = Encoding.GetEncoding("shift_jis").GetString(bHead512, ReadHeaderMR8847A.HEAD_DATA_SIZE * 40, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // Slot 40 (bytes 480–491) is the last full 12-byte slot in the block; its
            // trigger-enable text is stored as read.
            rhcCommon.TrigEnable_Use = strTrigEnable;
            rhcCommon.HeaderCommDict["TENA"] = strTrigEnable;

            //CH情報の抽出
            for (int j = 1; j < intHeadSectionCount; j++)
            {
                //ヘッダーブロック毎の処理を512バイト（1ヘッダーブロック）分取得
                byte[] bSectionEach = brMEM.ReadBytes(ReadHeaderMR8847A.HEAD_BLOCK_SIZE);

                //ユニークなIDを取得し次の情報を取得
                this.HeadID = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, 0, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');

                // The loop starts at 1 because block 0 was already read, so exactly
                // intHeadSectionCount blocks are consumed in total. The handlers are instance
                // methods, so they share ChCounter and OffsetInt_Ana_Log across blocks.
                var handlers = new Dictionary<string, Action<ReadHeaderCommon, byte[]>>
                {
                    //Analog測定、Logic測定作成
                    {"HC", ReadHeaderMR8847A_HC },
                    //Logic使用時ビットデータ情報
                    {"HL", ReadHeaderMR8847A_HL }
                    };

                // A block whose ID has no handler is still read from the stream, which keeps the
                // following blocks aligned. After the loop, HeadID holds the last block's ID.
                if (handlers.ContainsKey(HeadID))
                {
                    handlers[HeadID](rhcCommon, bSectionEach);
                }
            }

            // チャンネル数
            var chnum = rhcCommon.ChSetArr.Count;
            // The count covers every entry in ChSetArr, so each logic block adds four. For
            // example, 3 HC blocks and 2 HL blocks give 3 + 8 = 11.
            var strchnum = chnum.ToString();

            // The individual (CNM2) and summary (CNM1) channel counts are set to the same value.
            rhcCommon.ChNumKobetuString_Use = strchnum;
            rhcCommon.HeaderCommDict["CNM2"] = strchnum;
            rhcCommon.ChNumKobetuInt_Use = Convert.ToInt32(strchnum);

            rhcCommon.ChNumMatomeString_Use = strchnum;
            rhcCommon.HeaderCommDict["CNM1"] = strchnum;
            rhcCommon.ChNumMatomeInt_Use = Convert.ToInt32(strchnum);

            //ストライプサイズ（CH情報読み込み時に足し込んだデータサイズ）
            string strStripeSize = this.OffsetInt_Ana_Log.ToString();
            // The stripe size is the offset total left by the channel readers. For example, in
            // SIMPLE mode 2 analog channels plus logic terminals A–D give 2 + 2 + 2 = 6 bytes, and
            // in ENVELOPE mode the same set gives 12.
            rhcCommon.StripeSizeString_Use = strStripeSize;
            rhcCommon.HeaderCommDict["SSIZ"] = strStripeSize;
            rhcCommon.StripeSizeInt_Use = Convert.ToInt32(strStripeSize);
        }

        /// <summary>
        /// Builds one analog channel from an HC block. It appends a channel and its dictionary,
        /// fills the fields from fixed slots, assigns the channel its stripe offset, advances
        /// OffsetInt_Ana_Log, and ends with the post-set steps.
        /// </summary>
        private void ReadHeaderMR8847A_HC(ReadHeaderCommon rhcCommon, byte[] bSectionEach)
        {
            string data_type;
            string data_label1;
            string data_label2;

            //Analog測定、Logic測定 CH別情報
            // CBGN
            string strChBegin = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 1, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');

            // チャンネル情報の追加
            rhcCommon.ChSetArr.Add(new ReadHeaderWaveChCommon());
            // ChCounter indexes both ChSetArr and HeaderChDict, so the two lists must hold the
            // same number of entries on entry for the new index to match in both.
            this.ChCounter = rhcCommon.ChSetArr.Count - 1;

            // CBGN
            rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use = strChBegin;
            rhcCommon.HeaderChDict.Add(new Dictionary<string, string>());
            rhcCommon.HeaderChDict[this.ChCounter]["CBGN"] = strChBegin;

            // The LAB1 label is "CH" plus the slot 1 text, e.g. "3" gives "CH3"; LAB2 stays empty.
            string intcbgn = strChBegin;

            // DTYP, LAB1, LAB2, LAB3
            data_type = string.Empty;
            data_label1 = string.Empty;
            data_label2 = string.Empty;
            string data_label3 = string.Empty;

            // DTYP, LAB1, LAB2, LAB3 設定
            data_type = LoggerConstant.ChDataType_AdVlueUnsigned;
            data_label1 = "CH" + intcbgn;

            rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use = data_type;
            rhcCommon.HeaderChDict[this.ChCounter]["DTYP"] = data_type;
            // The integer type falls back to 1 when the type table has no entry for the name.
            rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = 1;
            if (LoggerConstant.DicChDataType.ContainsKey(data_type))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = LoggerConstant.DicChDataType[data_type];
            }

            rhcCommon.ChSetArr[this.ChCounter].ChDataLabel1_Use = data_label1;
            rhcCommon.HeaderChDict[this.ChCounter]["LAB1"] = data_label1;
            rhcCommon.ChSetArr[this.ChCounter].ChDataLabel2_Use = data_label2;
            rhcCommon.HeaderChDict[this.ChCounter]["LAB2"] = data_label2;


            //CUNM
            string strUnit = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 2, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The channel unit name is taken from slot 2 and stored as read.
            rhcCommon.ChSetArr[this.ChCounter].ChUnitName_NotUse = strUnit;
            rhcCommon.HeaderChDict[this.ChCounter]["CUNM"] = strUnit;

            // AD治具コード（読み飛ばし）
            Convert.ToInt32(Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 3, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0'));
            // The slot 3 code is only parsed, so non-numeric text there throws FormatException.
            // Each analog value takes 2 bytes.
            int intSkipSize = 2;

            //SOFS と DSIZ オフセット CHに使用するデータ量
            string strOffset_tmp;
            // The channel receives the running offset before it is advanced. For example, the
            // third analog channel in SIMPLE mode gets offset 4.
            int iPosition = this.OffsetInt_Ana_Log;
            strOffset_tmp = iPosition.ToString();
            rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetString_Use = strOffset_tmp;
            rhcCommon.HeaderChDict[this.ChCounter]["SOFS"] = strOffset_tmp;
            rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetInt_Use = Convert.ToInt32(strOffset_tmp);

            string strDataSize = intSkipSize.ToString();
            rhcCommon.ChSetArr[this.ChCounter].ChDataSizeString_Use = strDataSize;
            rhcCommon.HeaderChDict[this.ChCounter]["DSIZ"] = strDataSize;
            rhcCommon.ChSetArr[this.ChCounter].ChDataSizeInt_Use = Convert.ToInt32(strDataSize);

            // DSIZ stays 2 in both modes, but the next channel's offset moves by 4 in ENVELOPE
            // mode and by 2 in SIMPLE mode.
            if (rhcCommon.ChDataMode_Use == "ENVELOPE")
            {
                this.OffsetInt_Ana_Log += intSkipSize * 2;
            }
            else
            {
                this.OffsetInt_Ana_Log += intSkipSize;
            }

            // CHRT
            string strCHRT = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 33, ReadHeaderMR8847A.HEAD_DATA_SIZE * 2).Trim('\0');
            // The rate text spans slots 33–34 (24 bytes). When it fails to parse, only the error
            // count changes and ChRateDouble_Use keeps its prior value.
            rhcCommon.ChSetArr[this.ChCounter].ChRateString_Use = strCHRT;
            rhcCommon.HeaderChDict[this.ChCounter]["CHRT"] = strCHRT;
            double resultMeasureRate = 0.0;
            if (double.TryParse(strCHRT, out resultMeasureRate))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChRateDouble_Use = resultMeasureRate;
            }
            else
            {
                this.RecordDataErrorCount++;
            }

            // CHDG
            string tempCHRT = rhcCommon.ChSetArr[this.ChCounter].ChRateString_Use;
            // The digit count is derived from the raw rate string even when that string failed to
            // parse. The ValueToDigit result then goes through Convert.ToInt32, which throws if
            // the result is not numeric.
            string strChDigit = rhcCommon.ValueToDigit(tempCHRT);
            rhcCommon.ChSetArr[this.ChCounter].ChDigitString_Use = strChDigit;
            rhcCommon.HeaderChDict[this.ChCounter]["CHDG"] = strChDigit;
            rhcCommon.ChSetArr[this.ChCounter].ChDigitInt_Use = Convert.ToInt32(strChDigit);

            //CHOF
            string strCHOF = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 35, ReadHeaderMR8847A.HEAD_DATA_SIZE * 2).Trim('\0');
            // The offset text spans slots 35–36 and uses the same parse-or-count pattern as the
            // rate.
            rhcCommon.ChSetArr[this.ChCounter].ChOffsetString_Use = strCHOF;
            rhcCommon.HeaderChDict[this.ChCounter]["CHOF"] = strCHOF;
            double resultCalibValue = 0.0;
            if (double.TryParse(strCHOF, out resultCalibValue))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChOffsetDouble_Use = resultCalibValue;
            }
            else
            {
                this.RecordDataErrorCount++;
            }

            // CHUN
            string unit_ = "";
            // When the scaling slot 21 reads "OFF", the unit is chosen from the input type in slot
            // 16. Otherwise the unit is the scaling unit from slot 22. For example, with scaling
            // OFF, "50A/2V" gives "A", any text starting with "TMP" gives "℃", and unmatched text
            // gives an empty unit.
            string range = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 16, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');

            //スケーリングOFFの場合は入力種別から単位を決める
            if (Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 21, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0') == "OFF")
            {
                if (range == "VOLTAGE" || range == "DC" || range == "RMS")
                {
                    unit_ = "V";
                }
                else if (range == "20A/2V" || range == "50A/2V" || range == "200A/2V" || range == "500A/2V" || range == "100A/2V")
                {
                    unit_ = "A";
                }
                else if (range == "DISTORTION")
                {
                    unit_ = "µε";
                }
                else if (range.StartsWith("TMP"))
                {
                    unit_ = "℃";
                }
                else if (range == "DISTORTION")
                {
                    unit_ = "µε";
                }
                else if (range == "FREQUENCY")
                {
                    unit_ = "Hz";
                }
                else if (range == "REVOLUTION")
                {
                    unit_ = "r/min";
                }
                else if (range == "POWER")
                {
                    unit_ = "Hz";
                }
                else if (range == "INT")
                {
                    unit_ = "count";
                }
                else if (range == "DUTY")
                {
                    unit_ = "";
                }
                else if (range == "PULSE")
                {
                    unit_ = "s";
                }
                else if (range == "CHARGE")
                {
                    unit_ = "m/s2";
                }
                else if (range == "PREAMP")
                {
                    unit_ = "m/s2";
                }
                else
                {
                    unit_ = "";
                }
            }
            else
            {
                unit_ = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 22, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            }
            // The chosen unit passes through ConvertSpecialUnitLR841x0x, and the converted text is
            // what both the property and CHUN hold.
            rhcCommon.ChSetArr[this.ChCounter].ChUnit_Use = rhcCommon.ConvertSpecialUnitLR841x0x(unit_);
            rhcCommon.HeaderChDict[this.ChCounter]["CHUN"] = rhcCommon.ChSetArr[this.ChCounter].ChUnit_Use;

            // CHSC
            string strScaling = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 21, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // This is the same slot 21 text that chose the unit source above.
            rhcCommon.ChSetArr[this.ChCounter].ChScaling_NotUse = strScaling;
            rhcCommon.HeaderChDict[this.ChCounter]["SCAL"] = strScaling;

            // CHSF
            string strScalingRateString = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 23, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The scaling rate comes from slot 23, and a parse failure is counted as an error.
            rhcCommon.ChSetArr[this.ChCounter].ChScalingRateString_NotUse = strScalingRateString;
            rhcCommon.HeaderChDict[this.ChCounter]["SCRT"] = strScalingRateString;
            double resultScalingRate = 0.0;
            if (double.TryParse(strScalingRateString, out resultScalingRate))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChScalingRateDouble_NotUse = resultScalingRate;
            }
            else
            {
                this.RecordDataErrorCount++;
            }

            // CHSO
            string strScalingOffsetString = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 24, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The scaling offset comes from slot 24 and follows the same parse-or-count pattern.
            rhcCommon.ChSetArr[this.ChCounter].ChScalingOffsetString_NotUse = strScalingOffsetString;
            rhcCommon.HeaderChDict[this.ChCounter]["SCOF"] = strScalingOffsetString;
            double resultScalingOffset = 0.0;
            if (double.TryParse(strScalingOffsetString, out resultScalingOffset))
            {
                rhcCommon.ChSetArr[this.ChCounter].ChScalingOffsetDouble_NotUse = resultScalingOffset;
            }
            else
            {
                this.RecordDataErrorCount++;
            }

            // CHSU
            string unitScaling_tmp = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 22, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // This is the same slot 22 text that serves as the channel unit when scaling is on.
            rhcCommon.ChSetArr[this.ChCounter].ChScalingUnit_NotUse = rhcCommon.ConvertSpecialUnitLR841x0x(unitScaling_tmp);
            rhcCommon.HeaderChDict[this.ChCounter]["SCUN"] = rhcCommon.ChSetArr[this.ChCounter].ChScalingUnit_NotUse;

            // CRNG
            string strChInputMode = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 16, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The slot 16 input type is stored under the CIPT key.
            rhcCommon.ChSetArr[this.ChCounter].ChInputMode_NotUse = strChInputMode;
            rhcCommon.HeaderChDict[this.ChCounter]["CIPT"] = strChInputMode;

            // The range comes from slot 4. For inputs whose type starts with "TMP", every "C" in
            // the range becomes "℃".
            string strRange = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 4, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            string strInputMode = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 16, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            if (strInputMode.StartsWith("TMP"))
            {
                strRange = strRange.Replace("C", "℃");
            }
            rhcCommon.ChSetArr[this.ChCounter].ChRange_NotUse = strRange;
            rhcCommon.HeaderChDict[this.ChCounter]["CRNG"] = strRange;

            // CLPF
            string strLpf = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 6, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The filter setting comes from slot 6 and is stored as read.
            rhcCommon.ChSetArr[this.ChCounter].ChLpf_NotUse = strLpf;
            rhcCommon.HeaderChDict[this.ChCounter]["CLPF"] = strLpf;

            // DCOL
            string strChDispColor_tmp = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 30, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The colour in slot 30 must have at least 11 characters laid out as three 3-character
            // fields with one separator between them, or Substring throws. Spaces are then
            // removed, e.g. "255 128  64" becomes "255,128,64".
            string tmpColorR = strChDispColor_tmp.Substring(0, 3);
            string tmpColorG = strChDispColor_tmp.Substring(4, 3);
            string tmpColorB = strChDispColor_tmp.Substring(8, 3);
            string tmpFixedColorR = tmpColorR.Replace(" ", String.Empty);
            string tmpFixedColorG = tmpColorG.Replace(" ", String.Empty);
            string tmpFixedColorB = tmpColorB.Replace(" ", String.Empty);
            string strChDispColor = tmpFixedColorR + "," + tmpFixedColorG + "," + tmpFixedColorB;
            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringOctRGB_Use = strChDispColor;
            rhcCommon.HeaderChDict[this.ChCounter]["DCOL"] = strChDispColor;

            string[] strChDispColorArray = strChDispColor.Split(',');
            // Each component is parsed as a decimal integer and also stored as two-digit hex, e.g.
            // 255,128,64 gives "FF,80,40". Non-numeric text throws FormatException.
            int r = Convert.ToInt32(strChDispColorArray[0]);
            int g = Convert.ToInt32(strChDispColorArray[1]);
            int b = Convert.ToInt32(strChDispColorArray[2]);
            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexRGB_NotUse = r.ToString("X2") + "," + g.ToString("X2") + "," + b.ToString("X2");
            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexR_NotUse = r.ToString("X2");
            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexG_NotUse = g.ToString("X2");
            rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexB_NotUse = b.ToString("X2");

            // An HC block yields a single channel, so CEND repeats CBGN.
            rhcCommon.ChSetArr[this.ChCounter].ChEnd_Use = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;
            rhcCommon.HeaderChDict[this.ChCounter]["CEND"] = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;

            //=============================
            //末端項目の個別設定分
            //=============================
            rhcCommon.PostSetVlueTypeFactor(this.ChCounter);
            // The post-set steps run after every field of the channel is filled. PostSetTrigFactor
            // takes no channel index.
            rhcCommon.PostSetTrigFactor();
            rhcCommon.PostSetUpLowLevelFactor(this.ChCounter);
            rhcCommon.PostSetDataLavelFactor(this.ChCounter);
        }

        /// <summary>
        /// Turns one HL block into four logic channels, one per bit of one terminal. All terminals
        /// up to D share a single 2-byte data slot, because the stripe offset only advances after
        /// the D block.
        /// </summary>
        private void ReadHeaderMR8847A_HL(ReadHeaderCommon rhcCommon, byte[] bSectionEach)
        {
            //関数内同一データ型・生成チャンネル嵩増し用に、先に生成
            string data_type;
            string data_label1;
            string data_label2;
            string data_label3;

            //Logic使用時ビットデータ情報
            // CBGN
            string strChBegin = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
            // The select position comes from slot 28. The terminal letter is the third character
            // of the slot 1 text, so that text needs at least three characters.
            string strLogSelectPos = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 28, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');

            //ロジック端子（A～D）
            string strLogTerminal = strChBegin.Substring(2, 1);
            string strChBeginBase = string.Empty;
            // With select position "0", the base name is the first and third characters of the
            // slot 1 text; otherwise the first character of the select position goes between them.
            // For example, "L1A" gives "LA" with "0" and "L2A" with "2".
            if (strLogSelectPos == "0")
            {
                strChBeginBase = strChBegin.Substring(0, 1) + strChBegin.Substring(2, 1);
            }
            else
            {
                strChBeginBase = strChBegin.Substring(0, 1) + strLogSelectPos.Substring(0, 1) + strChBegin.Substring(2, 1);
            }

            // Each logic word takes 2 bytes.
            int intDataSize = 2;

            //1端子4ビット分のチャンネルを生成
            for (int j = 0; j < 4; j++)
            {
                // チャンネル情報の追加
                rhcCommon.ChSetArr.Add(new ReadHeaderWaveChCommon());
                this.ChCounter = rhcCommon.ChSetArr.Count - 1;

                // CBGN
                string strChBeginEach = strChBeginBase + "-" + (j + 1).ToString();
                rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use = strChBeginEach;
                rhcCommon.HeaderChDict.Add(new Dictionary<string, string>());
                rhcCommon.HeaderChDict[this.ChCounter]["CBGN"] = strChBeginEach;

                string[] strChBeginArray = strChBeginEach.Split('-');

                // DTYP, LAB1, LAB2, LAB3 設定
                data_type = "LOGIC";
                data_label1 = "LOGIC " + strChBeginArray[0];
                data_label2 = strChBeginArray[1];
                data_label3 = string.Empty;

                rhcCommon.ChSetArr[this.ChCounter].ChDataTypeString_Use = data_type;
                rhcCommon.HeaderChDict[this.ChCounter]["DTYP"] = data_type;
                // The integer type falls back to 0 when "LOGIC" is missing from the type table.
                rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = 0;
                if (LoggerConstant.DicChDataType.ContainsKey(data_type))
                {
                    rhcCommon.ChSetArr[this.ChCounter].ChDataTypeInt_Use = LoggerConstant.DicChDataType[data_type];
                }

                rhcCommon.ChSetArr[this.ChCounter].ChDataLabel1_Use = data_label1;
                rhcCommon.HeaderChDict[this.ChCounter]["LAB1"] = data_label1;
                rhcCommon.ChSetArr[this.ChCounter].ChDataLabel2_Use = data_label2;
                rhcCommon.HeaderChDict[this.ChCounter]["LAB2"] = data_label2;
                rhcCommon.ChSetArr[this.ChCounter].ChDataLabel3_Use = data_label3;
                rhcCommon.HeaderChDict[this.ChCounter]["LAB3"] = data_label3;

                // DCOL
                string strChDispColor_tmp = Encoding.GetEncoding("shift_jis").GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 7 + j * ReadHeaderMR8847A.HEAD_DATA_SIZE, ReadHeaderMR8847A.HEAD_DATA_SIZE).Trim('\0');
                // The colour of bit j is read from slot 7 + j (slots 7–10) and parsed the same way
                // as analog colours.
                string tmpColorR = strChDispColor_tmp.Substring(0, 3);
                string tmpColorG = strChDispColor_tmp.Substring(4, 3);
                string tmpColorB = strChDispColor_tmp.Substring(8, 3);
                string tmpFixedColorR = tmpColorR.Replace(" ", String.Empty);
                string tmpFixedColorG = tmpColorG.Replace(" ", String.Empty);
                string tmpFixedColorB = tmpColorB.Replace(" ", String.Empty);
                string strChDispColor = tmpFixedColorR + "," + tmpFixedColorG + "," + tmpFixedColorB;
                rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringOctRGB_Use = strChDispColor;
                rhcCommon.HeaderChDict[this.ChCounter]["DCOL"] = strChDispColor;

                string[] strChDispColorArray = strChDispColor.Split(',');
                int r = Convert.ToInt32(strChDispColorArray[0]);
                int g = Convert.ToInt32(strChDispColorArray[1]);
                int b = Convert.ToInt32(strChDispColorArray[2]);
                rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexRGB_NotUse = r.ToString("X2") + "," + g.ToString("X2") + "," + b.ToString("X2");
                rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexR_NotUse = r.ToString("X2");
                rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexG_NotUse = g.ToString("X2");
                rhcCommon.ChSetArr[this.ChCounter].ChDispColorStringHexB_NotUse = b.ToString("X2");

                // CCOM（Unicode）
                string strChComment = Encoding.Unicode.GetString(bSectionEach, ReadHeaderMR8847A.HEAD_DATA_SIZE * 12 + j * ReadHeaderMR8847A.HEAD_DATA_SIZE * 4, ReadHeaderMR8847A.HEAD_DATA_SIZE * 4).Trim('\0');
                // Comments are UTF-16 text, 48 bytes per bit, starting at byte 144. For example,
                // bit 4 (j = 3) covers bytes 288–335.
                rhcCommon.ChSetArr[this.ChCounter].ChComment_Use = rhcCommon.ConvertSpecialCommentLR841x0x(strChComment);
                rhcCommon.HeaderChDict[this.ChCounter]["CCOM"] = rhcCommon.ChSetArr[this.ChCounter].ChComment_Use;

                // DSIZ
                string strDataSize = intDataSize.ToString();
                rhcCommon.ChSetArr[this.ChCounter].ChDataSizeString_Use = strDataSize;
                rhcCommon.HeaderChDict[this.ChCounter]["DSIZ"] = strDataSize;
                rhcCommon.ChSetArr[this.ChCounter].ChDataSizeInt_Use = Convert.ToInt32(strDataSize);

                // SOFS
                string strOffset_tmp;
                // Every bit of a terminal gets the current offset, so terminals A–D all point at
                // the same word.
                int iPosition = this.OffsetInt_Ana_Log;
                strOffset_tmp = iPosition.ToString();
                rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetString_Use = strOffset_tmp;
                rhcCommon.HeaderChDict[this.ChCounter]["SOFS"] = strOffset_tmp;
                rhcCommon.ChSetArr[this.ChCounter].ChStripeOffsetInt_Use = Convert.ToInt32(strOffset_tmp);

                //端子ごとのビット位置
                string strChBit = "1000";
                int intChBit = 0;
                // Base bit per terminal: A 12, B 8, C 4, D 0. Any other letter leaves the base at
                // 0.
                if (strLogTerminal == "A")
                {
                    intChBit = 12;
                }
                else if (strLogTerminal == "B")
                {
                    intChBit = 8;
                }
                else if (strLogTerminal == "C")
                {
                    intChBit = 4;
                }
                else if (strLogTerminal == "D")
                {
                    intChBit = 0;
                }

                // Addition binds tighter than <<, so the shift is base + j. For example, terminal
                // B with j = 2 gives 1 << 10 = 1024, formatted as "0400". LPOS then parses that
                // text back as hex to 1024.
                strChBit = (1 << intChBit + j).ToString("X4");

                // LPOS
                rhcCommon.ChSetArr[this.ChCounter].ChLogAlmBitPosString_Use = strChBit;
                rhcCommon.HeaderChDict[this.ChCounter]["LPOS"] = strChBit;
                rhcCommon.ChSetArr[this.ChCounter].ChLogAlmBitPosInt_Use = Convert.ToInt32(strChBit, 16);

                //CEND
                rhcCommon.ChSetArr[this.ChCounter].ChEnd_Use = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;
                rhcCommon.HeaderChDict[this.ChCounter]["CEND"] = rhcCommon.ChSetArr[this.ChCounter].ChBegin_Use;

                //=============================
                //末端項目の個別設定分
                //=============================
                rhcCommon.PostSetVlueTypeFactor(this.ChCounter);

                // Logic channels skip the PostSetUpLowLevelFactor step that analog channels run.
                rhcCommon.PostSetTrigFactor();

                rhcCommon.PostSetDataLavelFactor(this.ChCounter);
            }

            //端子Dまでで1データ分となるので、ストライプ位置を進める
            if (strLogTerminal == "D")
            {
                // Only the D block advances the offset: by 4 in ENVELOPE mode and by 2 otherwise.
                // Blocks for A–C leave the offset unchanged so that all four terminals share one
                // slot.
                if (rhcCommon.ChDataMode_Use == "ENVELOPE")
                {
                    this.OffsetInt_Ana_Log += intDataSize * 2;
                    return;
                }
                this.OffsetInt_Ana_Log += intDataSize;
            }
        }
    }
}
