/*
 * Reads a logger file's header through ReadHeaderCommon, then decodes one record at a time from a
 * BinaryReader into typed values keyed by trimmed channel label. The constructor copies the
 * interval, start and stop times, data count and per-channel units from the header. It returns
 * early if the header reports an error, leaving everything except Header at its default.
 * GetDataCommon is called once per record and supports two layouts, chosen by the header's
 * DataArrangementInt_Use. With 1, each selected channel is found by an absolute seek into its own
 * block; otherwise one stripe is read from the current stream position and each channel's bytes
 * are sliced out of it. The result is one shared dictionary that is cleared and refilled on every
 * call.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using System;
using System.Collections.Generic;
using System.IO;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger {
    /// <summary>
    /// 基本パラメーターを取得するクラス
    /// </summary>
    public class FileImportCommon {

        /// <summary>
        /// ヘッダー部分
        /// </summary>
        public ReadHeaderCommon Header { get; private set; }

        /// <summary>
        /// Holds the record most recently decoded by GetDataCommon. It is the very instance that
        /// method returns, so a caller that keeps the returned reference sees it cleared and
        /// refilled on the next call.
        /// </summary>
        public Dictionary<string, ChDataNew> ChDataArrNew { get;  private set; } = new Dictionary<string, ChDataNew>();

        /// <summary>
        /// データ数。保存したデータ数（タイトル行付き）
        /// </summary>
        public long DataCount { get; private set; }
        /// <summary>
        /// 開始日時
        /// </summary>
        public DateTime StartTime { get; private set; }
        /// <summary>
        /// 終了日時
        /// </summary>
        public DateTime StopTime { get; private set; }

        /// <summary>
        /// Copied from the header's FirstDateTime_100ps_999999900ps_Use in the constructor; it
        /// stays 0 when the header reports an error.
        /// </summary>
        public long StartTime_100ps_999999900ps { get; private set; }

        /// <summary>
        /// Copied from the header's LastDateTime_100ps_999999900ps_Use in the constructor, with the
        /// same 0 default on error.
        /// </summary>
        public long StopTime_100ps_999999900ps { get; private set; }
        /// <summary>
        /// 間隔秒（ログインターバルから取得 ex 1ms : 1000,1s : 1, 1m: 0.01666666)
        /// </summary>
        public double IntervalDouble { get; private set; }
        /// <summary>
        /// チャンネル単位
        /// <key>チャンネル名</key>
        /// <value>チャンネル単位</value>
        /// ex)key: "CH1", value: "°C"
        /// key: "CH2", value: "V"
        /// </summary>
        public Dictionary<string, string> ChannelUnitDict { get; private set; }

        /// <summary>
        /// Maps a running index 0, 1, 2 and so on to a channel label, following the order in which
        /// ChannelUnitDict enumerates its keys; it stays null when the header read fails.
        /// </summary>
        private Dictionary<int, string> indexChannel;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="file">保存データファイル</param>
        /// <param name="extension">保存データファイルの拡張子</param>
        /// <param name="error">エラーフラグ</param>
        /// <param name="isDirectImport">直接履歴データ取込のフラグ</param>
        public FileImportCommon(string file, string extension, out bool error, bool isDirectImport) {

            // The header is read first because every value below, and every offset GetDataCommon
            // computes, comes from it.
            Header = new ReadHeaderCommon(file, extension, out bool hasError, isDirectImport);

            // The out flag is set before the early return, so on failure only Header is assigned,
            // ChannelUnitDict and indexChannel stay null, and DataCount stays 0.
            error = hasError;
            if (hasError) {
                return;
            }

            IntervalDouble = Header.IntervalDouble_Use;
            StartTime = Header.FirstDateTimeString_Use;
            StopTime = Header.LastDateTimeString_Use;

            StartTime_100ps_999999900ps = Header.FirstDateTime_100ps_999999900ps_Use;
            StopTime_100ps_999999900ps = Header.LastDateTime_100ps_999999900ps_Use;
            DataCount = Header.DataNumLong_Use;
            // Units must exist before GetIndexChannel runs, since it takes its keys from this
            // dictionary.
            ChannelUnitDict = GetChannelUnit();
            indexChannel = GetIndexChannel(ChannelUnitDict);
        }

        /// <summary>
        /// データ取得
        /// </summary>
        /// <param name="brMEM">2進数読み取り</param>
        /// <param name="saveDataCount">保存データ数(0開始)</param>
        /// <param name="nSimpleEnvelopeCount">簡易波形データカウント</param>
        /// <param name="select_channels">選択したチャンネル</param>
        /// <returns>チャンネル名とデータのセット</returns>
        public Dictionary<string, ChDataNew> GetDataCommon(BinaryReader brMEM, long saveDataCount, int nSimpleEnvelopeCount, List<string> select_channels) {

            // Stays null only for the out-of-range case below; every other path returns
            // ChDataArrNew.
            Dictionary<string, ChDataNew> retDataDic = null;

            // チャンネル数
            int nChCount = Header.ChNumKobetuInt_Use;

            // Only a saveDataCount greater than DataCount is rejected, so a value equal to
            // DataCount still goes on to read. In the stripe layout this value serves only this
            // bound; the read position comes from the stream itself.
            if (saveDataCount > DataCount) {
                return retDataDic;
            }

            // Clearing first removes the previous record's channels, so only channels handled in
            // this call appear in the result.
            ChDataArrNew.Clear();

            // ストライプサイズ
            int nStripeSize = Header.StripeSizeInt_Use;

            // データある場合、簡易波形は１からはじめない
            byte[] same_short_char_buff;

            // In block layout the buffer starts as an 8-byte placeholder; every decoding branch
            // replaces it with the exact bytes read at the sought position before decoding.
            int nBuffSize = 8;

            // In block layout nothing is read here; each channel is read after its own seek inside
            // the loop.
            if (Header.DataArrangementInt_Use == 1) {
                same_short_char_buff = new byte[nBuffSize];
            } else {
                // データありの２個目から
                if (nSimpleEnvelopeCount != 0) {
                    // For a non-zero nSimpleEnvelopeCount the stream moves back one stripe, so the
                    // stripe consumed by the preceding call is read again and a different envelope
                    // slot is sliced from it. This relies on that preceding call having read the
                    // same stripe.
                    brMEM.BaseStream.Seek(-nStripeSize, SeekOrigin.Current);
                }
                // Reading a whole stripe advances the stream by nStripeSize, so successive calls
                // with nSimpleEnvelopeCount 0 walk through the stripes in order. Near the end of
                // the stream ReadBytes can return fewer bytes, and the Array.Copy calls below then
                // throw.
                same_short_char_buff = brMEM.ReadBytes(nStripeSize);

            }

            // Counts selected channels whose data type matches none of the branches; such channels
            // get no entry in the result.
            int iOther = 0;

            // Byte offset within same_short_char_buff at which the current channel's value starts.
            int nIndex = 0;

            // Walks every channel the header lists, in header order, so ChSetArr must hold at
            // least ChNumKobetuInt_Use entries. A channel whose trimmed label is not in
            // select_channels is skipped with no seek or read.
            for (int iCountCh = 0; iCountCh < nChCount; iCountCh++) {

                // 選択したチャンネルの場合のみ対象とする
                if (select_channels.Contains(Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim())) {

                    // データタイプ
                    int iType = Header.ChSetArr[iCountCh].ChDataTypeInt_Use;

                    // データを配置
                    if (Header.DataArrangementInt_Use == 1) {

                        //
                        // バイナリデータ！！ファイルをSeekする（データの位置を規定する）
                        //

                        // データの途中の場合
                        if (Header.ChSetArr[iCountCh].ChBlockDataNumInt_Use != 0 && saveDataCount > (Header.ChSetArr[iCountCh].ChBlockDataNumInt_Use - 1)) {
                            // Reached when ChBlockDataNumInt_Use is non-zero and saveDataCount is
                            // past the channel's last stored sample. For example, with 100 samples
                            // (indices 0 to 99), a saveDataCount of 100 lands here. Nothing is
                            // read; a zero of the channel's decoded type is stored instead. A
                            // block count of 0 turns this check off.
                            if (iType == LoggerConstant.LOGINFO_0_SENYOU_1 ||
                                iType == LoggerConstant.LOGINFO_5_SENYOU_MINUS_1) {
                                // Signed types get a short, int or long zero according to byte
                                // size; a size other than 2, 4 or 8 stores nothing for the
                                // channel.
                                if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 2) {

                                    ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                        StrType = LoggerConstant.TypeShort_1_2,
                                        ObjectData = (short)0
                                    };
                                } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 4) {

                                    ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                        StrType = LoggerConstant.TypeInt_1_2,
                                        ObjectData = (int)0
                                    };
                                } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 8) {

                                    ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                        StrType = LoggerConstant.TypeLong_1_2,
                                        ObjectData = (long)0
                                    };
                                }
                            } else if (iType == 1 || iType == 6) {
                                // Types 1 and 6 follow the same size rule with unsigned zeros,
                                // matching how the read branch decodes them.
                                if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 2) {

                                    ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                        StrType = LoggerConstant.TypeUshort_1_2,
                                        ObjectData = (ushort)0
                                    };
                                } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 4) {

                                    ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                        StrType = LoggerConstant.TypeUint_1_2,
                                        ObjectData = (uint)0
                                    };
                                } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 8) {

                                    ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                        StrType = LoggerConstant.TypeUlong_1_2,
                                        ObjectData = (ulong)0
                                    };
                                }
                            } else if (iType == LoggerConstant.LOGINFO_3) {

                                ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                    StrType = LoggerConstant.TypeDouble_1_2,
                                    ObjectData = (double)0
                                };
                            } else if (iType == LoggerConstant.LOGINFO_2) {

                                ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                    StrType = LoggerConstant.TypeFloat_1_2,
                                    ObjectData = (float)0
                                };
                            } else if (iType == LoggerConstant.LOGINFO_4) {
                                // LOGINFO_4 channels get a ushort zero at every size, matching the
                                // ushort 0 or 1 the read branch produces.
                                if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 2) {

                                    ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                        StrType = LoggerConstant.TypeUshort_1_2,
                                        ObjectData = (ushort)0
                                    };
                                } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 4) {

                                    ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                        StrType = LoggerConstant.TypeUshort_1_2,
                                        ObjectData = (ushort)0
                                    };
                                } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 8) {

                                    ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                        StrType = LoggerConstant.TypeUshort_1_2,
                                        ObjectData = (ushort)0
                                    };
                                }
                            } else if (iType == LoggerConstant.LOGINFO_10 ||
                                       iType == LoggerConstant.LOGINFO_7 ||
                                       iType == LoggerConstant.LOGINFO_8 ||
                                       iType == LoggerConstant.LOGINFO_9) {

                                // These types are never read from the file, so they get a double
                                // zero here just as they do below.
                                ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                    StrType = LoggerConstant.TypeDouble_1_2,
                                    ObjectData = (double)0
                                };
                            } else {
                                iOther++;
                            }
                            // Skips both the seek and the decoding for this channel, leaving the
                            // stream where the previous channel's read left it; the next
                            // block-layout channel seeks absolutely anyway.
                            continue;
                        } else {
                            //
                            // 次のビットに移動するのがメインです。
                            //
                            long absoluteLocation = Header.SectionDataWaveAddress_Use;

                            // The absolute address is the wave section start, plus the channel's
                            // block offset, plus one sample size per record, plus one block data
                            // area per envelope slot. For example, section 1000, offset 200, size
                            // 4, saveDataCount 10, area 400 and nSimpleEnvelopeCount 1 give 1000 +
                            // 200 + 40 + 400 = 1640.
                            absoluteLocation += Header.ChSetArr[iCountCh].ChBlockOffsetInt_Use;
                            absoluteLocation += Header.ChSetArr[iCountCh].ChDataSizeInt_Use * saveDataCount;
                            absoluteLocation += Header.ChSetArr[iCountCh].ChBlockDataAreaInt_Use * nSimpleEnvelopeCount;

                            // Seeking from the beginning makes this layout independent of wherever
                            // earlier reads left the stream.
                            brMEM.BaseStream.Seek(absoluteLocation, SeekOrigin.Begin);

                            // In block layout the value is read into a buffer of its own, so it
                            // starts at index 0.
                            nIndex = 0;
                        }
                    } else {

                        // In stripe layout a channel's bytes start at its stripe offset plus one
                        // sample size per envelope slot. For example, offset 6, size 2 and
                        // nSimpleEnvelopeCount 2 give bytes 10 and 11 of the stripe.
                        nIndex = Header.ChSetArr[iCountCh].ChStripeOffsetInt_Use;
                        nIndex += Header.ChSetArr[iCountCh].ChDataSizeInt_Use * nSimpleEnvelopeCount;
                    }

                    //
                    // データタイプにあわせて、保存
                    //

                    // 1234型
                    if (iType == LoggerConstant.LOGINFO_0_SENYOU_1 ||
                        iType == LoggerConstant.LOGINFO_5_SENYOU_MINUS_1) {
                        // Every size branch below takes the same steps: in block layout, read
                        // exactly that many bytes at the sought position; copy them from nIndex;
                        // reverse them when DataEndiantInt_Use is 0; then convert with
                        // BitConverter.
                        if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 2) {

                            if (Header.DataArrangementInt_Use == 1) {
                                same_short_char_buff = brMEM.ReadBytes(2);
                            }

                            byte[] getub2 = new byte[2];

                            Array.Copy(same_short_char_buff, nIndex, getub2, 0, 2);

                            // BitConverter uses the machine's byte order, so with flag 0 the
                            // stored bytes are taken in the opposite order. On a little-endian
                            // machine, stored bytes 0x01 0x02 decode to 0x0102 = 258.
                            if (Header.DataEndiantInt_Use == 0) {
                                Array.Reverse(getub2);
                            }

                            // The two bytes are read as signed, so 0xFF 0xFF gives -1.
                            short num = BitConverter.ToInt16(getub2, 0);

                            ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                StrType = LoggerConstant.TypeShort_1_2,
                                ObjectData = num
                            };
                        } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 4) {

                            if (Header.DataArrangementInt_Use == 1) {
                                same_short_char_buff = brMEM.ReadBytes(4);
                            }


                            byte[] getub2 = new byte[4];

                            Array.Copy(same_short_char_buff, nIndex, getub2, 0, 4);

                            if (Header.DataEndiantInt_Use == 0) {
                                Array.Reverse(getub2);
                            }

                            int num = BitConverter.ToInt32(getub2, 0);

                            ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                StrType = LoggerConstant.TypeInt_1_2,
                                ObjectData = num
                            };
                        } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 8) {

                            if(Header.DataArrangementInt_Use == 1) {
                                same_short_char_buff = brMEM.ReadBytes(8);
                            }

                            byte[] getub2 = new byte[8];

                            Array.Copy(same_short_char_buff, nIndex, getub2, 0, 8);

                            if (Header.DataEndiantInt_Use == 0) {
                                Array.Reverse(getub2);
                            }

                            long num = BitConverter.ToInt64(getub2, 0);

                            ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                StrType = LoggerConstant.TypeLong_1_2,
                                ObjectData = num
                            };
                        }

                        // 簡易波型 12345位置情報

                    } else if (iType == 1 || iType == 6) {
                        // Types 1 and 6 decode as unsigned, so the same 0xFF 0xFF gives 65535
                        // here.
                        if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 2) {

                            if (Header.DataArrangementInt_Use == 1) {
                                same_short_char_buff = brMEM.ReadBytes(2);
                            }

                            byte[] getub2 = new byte[2];

                            Array.Copy(same_short_char_buff, nIndex, getub2, 0, 2);

                            if (Header.DataEndiantInt_Use == 0) {
                                Array.Reverse(getub2);
                            }

                            ushort num = BitConverter.ToUInt16(getub2, 0);

                            ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                StrType = LoggerConstant.TypeUshort_1_2,
                                ObjectData = num
                            };
                        } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 4) {
                            if (Header.DataArrangementInt_Use == 1) {
                                same_short_char_buff = brMEM.ReadBytes(4);
                            }

                            byte[] getub2 = new byte[4];

                            Array.Copy(same_short_char_buff, nIndex, getub2, 0, 4);

                            if (Header.DataEndiantInt_Use == 0) {
                                Array.Reverse(getub2);
                            }

                            uint num = BitConverter.ToUInt32(getub2, 0);

                            ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                StrType = LoggerConstant.TypeUint_1_2,
                                ObjectData = num
                            };
                        } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 8) {
                            if (Header.DataArrangementInt_Use == 1) {
                                same_short_char_buff = brMEM.ReadBytes(8);
                            }

                            byte[] getub2 = new byte[8];

                            Array.Copy(same_short_char_buff, nIndex, getub2, 0, 8);

                            if (Header.DataEndiantInt_Use == 0) {
                                Array.Reverse(getub2);
                            }

                            ulong num = BitConverter.ToUInt64(getub2, 0);

                            ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                StrType = LoggerConstant.TypeUlong_1_2,
                                ObjectData = num
                            };
                        }

                        //123倍精度実数（double） 
                    } else if (iType == LoggerConstant.LOGINFO_3) {

                        // LOGINFO_3 ignores ChDataSizeInt_Use and always takes 8 bytes as an IEEE
                        // double.
                        if (Header.DataArrangementInt_Use == 1) {
                            same_short_char_buff = brMEM.ReadBytes(8);
                        }

                        byte[] getub2 = new byte[8];

                        Array.Copy(same_short_char_buff, nIndex, getub2, 0, 8);

                        if (Header.DataEndiantInt_Use == 0) {
                            Array.Reverse(getub2);
                        }

                        double num = BitConverter.ToDouble(getub2, 0);

                        ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                            StrType = LoggerConstant.TypeDouble_1_2,
                            ObjectData = num
                        };

                    // 12345単精度実数（float)
                    } else if (iType == LoggerConstant.LOGINFO_2) {

                        // LOGINFO_2 ignores ChDataSizeInt_Use and always takes 4 bytes as an IEEE
                        // single.
                        if (Header.DataArrangementInt_Use == 1) {
                            same_short_char_buff = brMEM.ReadBytes(4);
                        }

                        byte[] getub2 = new byte[4];

                        Array.Copy(same_short_char_buff, nIndex, getub2, 0, 4);

                        if (Header.DataEndiantInt_Use == 0) {
                            Array.Reverse(getub2);
                        }

                        float num = BitConverter.ToSingle(getub2, 0);

                        ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                            StrType = LoggerConstant.TypeFloat_1_2,
                            ObjectData = num
                        };
                        // 12345イベントアラーム
                    } else if (iType == LoggerConstant.LOGINFO_4) {
                        if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 2) {

                            if (Header.DataArrangementInt_Use == 1) {
                                same_short_char_buff = brMEM.ReadBytes(2);
                            }

                            byte[] getub2 = new byte[2];

                            Array.Copy(same_short_char_buff, nIndex, getub2, 0, 2);

                            if (Header.DataEndiantInt_Use == 0) {
                                Array.Reverse(getub2);
                            }

                            ushort num = BitConverter.ToUInt16(getub2, 0);

                            // ChLogAlmBitPosInt_Use is applied directly as a mask, not as a shift
                            // count: the result is 1 when any bit set in it is also set in the raw
                            // value. For example, mask 4 with raw 6 gives 1, and with raw 3 gives
                            // 0.
                            int n_check = Header.ChSetArr[iCountCh].ChLogAlmBitPosInt_Use;
                            ushort n_on_off = (ushort)n_check;

                            if ((num & n_on_off) != 0) {
                                //bit on
                                ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                    StrType = LoggerConstant.TypeUshort_1_2,
                                    ObjectData = (ushort)1
                                };
                            } else {//bit off
                                ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                    StrType = LoggerConstant.TypeUshort_1_2,
                                    ObjectData = (ushort)0
                                };
                            }
                        } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 4) {
                            if (Header.DataArrangementInt_Use == 1) {
                                same_short_char_buff = brMEM.ReadBytes(4);
                            }


                            byte[] getub2 = new byte[4];

                            Array.Copy(same_short_char_buff, nIndex, getub2, 0, 4);

                            if (Header.DataEndiantInt_Use == 0) {
                                Array.Reverse(getub2);
                            }

                            uint num = BitConverter.ToUInt32(getub2, 0);

                            int n_check = Header.ChSetArr[iCountCh].ChLogAlmBitPosInt_Use;
                            // The 4-byte case runs the same mask test on a uint but still stores a
                            // ushort 0 or 1.
                            uint n_on_off = (uint)n_check;

                            if ((num & n_on_off) != 0) {
                                //bit on
                                ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                    StrType = LoggerConstant.TypeUshort_1_2,
                                    ObjectData = (ushort)1
                                };
                            } else {//bit off
                                ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                    StrType = LoggerConstant.TypeUshort_1_2,
                                    ObjectData = (ushort)0
                                };
                            }
                        } else if (Header.ChSetArr[iCountCh].ChDataSizeInt_Use == 8) {

                            if (Header.DataArrangementInt_Use == 1) {
                                same_short_char_buff = brMEM.ReadBytes(8);
                            }

                            byte[] getub2 = new byte[8];

                            Array.Copy(same_short_char_buff, nIndex, getub2, 0, 8);

                            if (Header.DataEndiantInt_Use == 0) {
                                Array.Reverse(getub2);
                            }

                            ulong num = BitConverter.ToUInt64(getub2, 0);

                            int n_check = Header.ChSetArr[iCountCh].ChLogAlmBitPosInt_Use;
                            // The 8-byte case widens the int mask to ulong and stores the same
                            // ushort flag.
                            ulong n_on_off = (ulong)n_check;

                            if ((num & n_on_off) != 0) {
                                //bit on
                                ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                    StrType = LoggerConstant.TypeUshort_1_2,
                                    ObjectData = (ushort)1
                                };
                            } else {//bit off
                                ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                                    StrType = LoggerConstant.TypeUshort_1_2,
                                    ObjectData = (ushort)0
                                };
                            }
                        }

                        // 未読み込み部分
                    } else if (iType == LoggerConstant.LOGINFO_10 ||
                               iType == LoggerConstant.LOGINFO_7 ||
                               iType == LoggerConstant.LOGINFO_8 ||
                               iType == LoggerConstant.LOGINFO_9) {

                        // These types consume no bytes in either layout; in block layout the seek
                        // above still happens for them.
                        ChDataArrNew[Header.ChSetArr[iCountCh].ChDataLabel1_2_3_Use.Trim()] = new ChDataNew() {
                            StrType = LoggerConstant.TypeDouble_1_2,
                            ObjectData = (double)0
                        };
                    } else {
                        iOther++;
                    }
                }

            }

            // Returns the shared ChDataArrNew itself, not a copy.
            retDataDic = ChDataArrNew;
            return retDataDic;
        }

        /// <summary>
        /// チャンネル単位設定
        /// </summary>
        /// <returns>チャンネル単位</returns>
        private Dictionary<string, string> GetChannelUnit() {

            Dictionary<string, string> channelUnitDict = new Dictionary<string, string>();

            // Keys and units are both trimmed, so a unit padded as "V   " becomes "V". If two
            // channels share a label, the later channel's unit wins and the dictionary has fewer
            // entries than channels.
            for (int i = 0; i < Header.ChNumKobetuInt_Use; i++) {
                channelUnitDict[Header.ChSetArr[i].ChDataLabel1_2_3_Use.Trim()] = Header.ChSetArr[i].ChUnit_Use.Trim();
            }

            return channelUnitDict;
        }

        /// <summary>
        /// Numbers the unit keys 0, 1, 2 and so on in the dictionary's enumeration order; labels
        /// merged by GetChannelUnit get only one index.
        /// </summary>
        private Dictionary<int, string> GetIndexChannel(Dictionary<string, string> channelUnitDict) {

            Dictionary<int, string> returnDict = new Dictionary<int, string>();

            int no = 0;
            foreach (KeyValuePair<string, string> item in channelUnitDict) {
                returnDict[no] = item.Key;
                no++;
            }

            return returnDict;
        }

        /// <summary>
        /// One decoded sample: StrType holds the LoggerConstant type tag and ObjectData the boxed
        /// value. A reader must unbox to that exact type, for example (short) for TypeShort_1_2, or
        /// the cast throws.
        /// </summary>
        public class ChDataNew {

            /// <summary>
            /// データタイプ名
            /// </summary>
            public string StrType { get; set; }
            /// <summary>
            /// データ値（型あり）
            /// </summary>
            public object ObjectData { get; set; }
        }
    }
}
