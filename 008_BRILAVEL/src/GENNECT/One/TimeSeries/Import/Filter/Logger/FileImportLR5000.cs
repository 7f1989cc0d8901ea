/*
 * Reads an LR5000 header through ReadHeaderLR5000, then decodes records from a binary stream in
 * which each record is one 4-byte float per channel, in header channel order. The constructor
 * copies the interval, start and stop times, record count and channel units, stopping early on a
 * header error. Each call to GetDataLR5000 reads one record from the current stream position and
 * returns only the selected channels, in a dictionary that is reused and cleared between calls.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger {

    /// <summary>
    /// 基本パラメーターを取得するクラス(LR5000対応)
    /// </summary>
    public class FileImportLR5000 {

        /// <summary>
        /// ヘッダー部分
        /// </summary>
        public ReadHeaderLR5000 Header { get; private set; }

        /// <summary>
        /// Holds the last record read; GetDataLR5000 returns this same instance, so its contents
        /// change on the next call.
        /// </summary>
        public Dictionary<string, float> ChDataArr { get; private set; } = new Dictionary<string, float>();

        /// <summary>
        /// データ数。バイナリファイルのデータ数（タイトル行付き）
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
        /// 間隔(秒)（基本時間から取得）
        /// </summary>
        public double IntervalDouble { get; private set; }

        /// <summary>
        /// Maps each trimmed channel label to its trimmed unit; null if the header read failed.
        /// </summary>
        public Dictionary<string, string> ChannelUnitDict { get; private set; }

        /// <summary>
        /// Maps index to label, following ChannelUnitDict's enumeration order.
        /// </summary>
        private Dictionary<int, string> indexChannel;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="file">保存データファイル</param>
        /// <param name="extension">保存データファイルの拡張子</param>
        /// <param name="error">エラーフラグ</param>
        public FileImportLR5000(string file, string extension, out bool error) {

            Header = new ReadHeaderLR5000(file, extension, out bool hasError);

            error = hasError;
            if (hasError) {
                return;
            }

            //LR5000対応のため インターバル無しの場合、エクスポートすると-1のため、0.5秒をデフォルト
            if (Header.BinIntervalSec_Use == -1) {
                IntervalDouble = 0.5;
            } else {
                IntervalDouble = Header.BinIntervalSec_Use;
            }

            StartTime = Header.BinTotalFirstDateTimeString_Use;
            StopTime = Header.BinTotalLastDateTimeString_Use;
            DataCount = Header.BinTotalEnd_Use;
            ChannelUnitDict = GetChannelUnit();
            indexChannel = GetIndexChannel(ChannelUnitDict);
        }

        /// <summary>
        /// データ取得
        /// </summary>
        /// <param name="brBIN">2進数読み取り</param>
        /// <param name="saveDataCount">保存データ数(0開始)</param>
        /// <param name="select_channels">選択したチャンネル</param>
        /// <returns>保存データファイル</returns>
        public Dictionary<string, float> GetDataLR5000(BinaryReader brBIN, long saveDataCount, List<string> select_channels) {

            Dictionary<string, float> retDataDic = null;

            // チャンネル数
            int nChCount = Header.IniCHCount_Use;

            // Only a count above DataCount returns null; saveDataCount never moves the stream,
            // which is always read from its current position.
            if (saveDataCount > DataCount) {
                return retDataDic;
            }

            ChDataArr.Clear();

            //チャンネル数分取り出していく。固定の4byte(single)
            for (int iCountCh = 0; iCountCh < nChCount; iCountCh++) {
                // Every channel is read, selected or not, so the stream advances by 4 ×
                // IniCHCount_Use bytes and stays aligned for the next record. ReadSingle reads
                // little-endian and throws EndOfStreamException at the end of the stream.
                float num = brBIN.ReadSingle();

                // 選択したチャンネルの場合のみ対象とする
                if (select_channels.Contains(Header.ChSetArr[iCountCh].IniChanChComment_Kind_Use.Trim())) {
                    // If a label repeats, the later channel's value overwrites the earlier one.
                    ChDataArr[Header.ChSetArr[iCountCh].IniChanChComment_Kind_Use.Trim()] = num;
                }
            }

            retDataDic = ChDataArr;
            return retDataDic;
        }

        /// <summary>
        /// チャンネル単位設定
        /// </summary>
        /// <returns>チャンネル単位</returns>
        private Dictionary<string, string> GetChannelUnit() {

            Dictionary<string, string> channelUnitDict = new Dictionary<string, string>();

            for (int i = 0; i < Header.IniCHCount_Use; i++) {
                // If a label repeats, the later channel's unit wins.
                channelUnitDict[Header.ChSetArr[i].IniChanChComment_Kind_Use.Trim()] = Header.ChSetArr[i].IniChanUnitString_Use.Trim();
            }

            return channelUnitDict;
        }

        /// <summary>
        /// Numbers the unit keys 0, 1, 2 and so on in the dictionary's enumeration order.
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
    }
}
