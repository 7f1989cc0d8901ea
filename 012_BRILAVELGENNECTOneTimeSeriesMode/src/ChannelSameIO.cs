/*
 * Reads and writes a time series in which every channel of one sample step shares a single
 * fixed-size binary row, together with seven sibling files that hold min, max and average triples
 * per channel. All state sits in one private static instance, so only one open mode is active at a
 * time, and each open assigns new streams and buffers over the shared fields. Logging follows
 * LoggingOpen, then WriteCHValue and WriteCHAggrValue fill row buffers, and WriteFlush appends
 * those rows and zeroes the buffers. The aggregate-building path follows AggregateOpen, then
 * ReadLine with ReadCHValue per row, and reading uses ViewOpen or PowerCalcOpen with indexed or
 * sequential reads. Close releases every stream and removes aggregate files that stayed empty.
 */
using System;
using System.IO;
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.TimeSeries.Common;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{

    /// <summary>
    /// Every public member is static and works on the single private instance, so two callers
    /// cannot hold separate open files at the same time through this class.
    /// </summary>
    public class ChannelSameIO
    {
        /// <summary>
        /// Number of aggregate files. The file names run from 1 to 7 and the arrays from 0 to 6,
        /// while SetReadCHOffset and ReadCHDataDouble take level 0 for the raw data file and level
        /// n for array slot n-1.
        /// </summary>
        private const int AGGR_LEVEL_MAX = 7;
        /// <summary>
        /// Created once when the type initialises. Together with the private constructor, this
        /// makes it the only object whose fields the static methods touch.
        /// </summary>
        private static ChannelSameIO instance = new ChannelSameIO();
        /// <summary>
        /// 全chの書き込み先
        /// </summary>
        protected BinaryWriter AllCHWriter { get; set; }
        /// <summary>
        /// 全chの読み込み先
        /// </summary>
        protected BinaryReader AllCHReader { get; set; }
        /// <summary>
        /// 全chの書き込み読み込み用保持バッファ
        /// </summary>
        protected byte[] SampleBuf { get; set; }
        /// <summary>
        /// 各ch(全集約含む)バイナリのパス
        /// </summary>
        protected string[] AllCHPath { get; set; }
        /// <summary>
        /// 各ch(全集約含む)の書き込み先
        /// </summary>
        protected BinaryWriter[] AllCHAggrWriter { get; set; }
        /// <summary>
        /// 各ch(全集約含む)の読み込み先
        /// </summary>
        protected BinaryReader[] AllCHAggrReader { get; set; }
        /// <summary>
        /// 各ch(全集約含む)の書き込み読み込み用保持バッファ
        /// </summary>
        protected List<byte[]> AggregationSampleBuf { get; set; }
        /// <summary>
        /// 各集約レベルの集約情報発行フラグ
        /// </summary>
        protected bool[] WriteSummaryFlags { get; set; }
        /// <summary>
        /// ファイルキャッシュ群
        /// </summary>
        protected Dictionary<string, FileBlock> BlockCahce { get; set; }

        /// <summary>
        /// 各chの数値の大きさ
        /// </summary>
        protected int SampleSize;

        /// <summary>
        /// Kept private so that no second set of streams can exist beside the static instance.
        /// </summary>
        private ChannelSameIO() { }

        #region 記録時系API

        /// <summary>
        /// ロギング用オープン
        /// </summary>
        /// <param name="channelStructure">調査用チャンネル構成</param>
        /// <returns>
        /// true:処理成功
        /// false:処理失敗
        /// </returns>
        public static bool LoggingOpen(ChannelStructure channelStructure)
        {
            // Every step of the setup runs inside this try. Any failure, such as an empty metadata
            // list, a missing directory or a file locked without sharing, is logged and returns
            // false, and the fields assigned before the failure stay as they were.
            try
            {
                // In the same-file layout all channels share one row, so the first channel's
                // metadata is enough to supply both the data file name and the row size.
                ChannelMetaData channelMetaData = channelStructure.ChannelMetaData[0];

                // Here the data file name is taken relative to RootDir, while AggregateOpen and
                // ViewOpen use ChannelDataFile as a full path.
                string channelfilepath = Path.Combine(channelStructure.RootDir, channelMetaData.ChannelDataFile);
                // Append creates the file when it is missing and positions the stream at its end,
                // so new rows extend earlier data. ReadWrite sharing lets the reader opened on the
                // next line use the same file.
                instance.AllCHWriter = new BinaryWriter(new FileStream(channelfilepath, FileMode.Append, FileAccess.Write, FileShare.ReadWrite));
                // This runs after the writer has created the file, so FileMode.Open succeeds even
                // on the first logging run.
                instance.AllCHReader = new BinaryReader(new FileStream(channelfilepath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite));
                // One row of the data file. WriteCHValue writes into it at each channel's strip
                // offset, and WriteFlush appends it to the file and then zeroes it.
                instance.SampleBuf = new byte[channelMetaData._Data._Direct._SampleSize];


                //全ch集約
                instance.AllCHPath = new string[AGGR_LEVEL_MAX];
                instance.AllCHAggrWriter = new BinaryWriter[AGGR_LEVEL_MAX];
                instance.AllCHAggrReader = new BinaryReader[AGGR_LEVEL_MAX];
                // The loop below adds one buffer per level in order, so list index n matches
                // writer n, reader n and flag n.
                instance.AggregationSampleBuf = new List<byte[]>();
                instance.WriteSummaryFlags = new bool[AGGR_LEVEL_MAX];

                string prefix = @"channels_all_aggregate_";
                string postfix = @".crf";

                string file_root = channelStructure.RootDir;
                for (int count = 0; count < AGGR_LEVEL_MAX; count++)
                {
                    // With count running from 0 to 6, the names come out as
                    // channels_all_aggregate_1.crf through channels_all_aggregate_7.crf,
                    // one-based, while the array slots stay zero-based.
                    string fullpath = Path.Combine(file_root, string.Format("{0}{1}{2}", prefix, count + 1, postfix));
                    instance.AllCHPath[count] = fullpath;
                    // The writer and reader pair is opened the same way as for the data file, so
                    // existing aggregate rows are kept and new ones are appended.
                    instance.AllCHAggrWriter[count] = new BinaryWriter(new FileStream(fullpath, FileMode.Append, FileAccess.Write, FileShare.ReadWrite));
                    instance.AllCHAggrReader[count] = new BinaryReader(new FileStream(fullpath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite));
                    // Each channel takes three values (min, max, avg) in an aggregate row, so the
                    // row is three times the data row. For example, a 40-byte data row gives a
                    // 120-byte aggregate row.
                    instance.AggregationSampleBuf.Add(new byte[channelMetaData._Data._Direct._SampleSize * 3]);
                    // A level starts clean, so WriteAggrFlush appends nothing for it until
                    // WriteCHAggrValue marks it.
                    instance.WriteSummaryFlags[count] = false;
                }

                // With no cache, the indexed ReadCHValue always seeks in the data file itself.
                instance.BlockCahce = null;

            }
            catch (Exception er)
            {
                DebugPrint.Trace("LoggingOpen Error [{0}]", er.Message);
                return false;
            }
            return true;
        }
        #endregion
        #region 編集時系API
        /// <summary>
        /// 演算用オープン
        /// </summary>
        /// <param name="channelMetaData">対象チャンネル構成</param>
        /// <returns>
        /// true:処理成功
        /// false:処理失敗
        /// </returns>
        public static bool AggregateOpen(ChannelMetaData channelMetaData)
        {
            // Failures are handled the same way as in LoggingOpen: logged, false returned, earlier
            // assignments kept.
            try
            {

                // The aggregate files are placed in the same directory as the source data file.
                string datapath = Path.GetDirectoryName(channelMetaData.ChannelDataFile);
                instance.AllCHReader = new BinaryReader(new FileStream(channelMetaData.ChannelDataFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite));
                // A null writer makes WriteCHValue return at once and WriteFlush skip the data
                // row, so in this mode only the aggregate files receive rows.
                instance.AllCHWriter = null;
                // ReadLine replaces this array with each row it reads. Until the first ReadLine,
                // ReadCHValue sees only zeros from this allocation.
                instance.SampleBuf = new byte[channelMetaData._Data._Direct._SampleSize];


                //全ch集約
                instance.AllCHPath = new string[AGGR_LEVEL_MAX];
                instance.AllCHAggrWriter = new BinaryWriter[AGGR_LEVEL_MAX];
                instance.AllCHAggrReader = new BinaryReader[AGGR_LEVEL_MAX];
                instance.AggregationSampleBuf = new List<byte[]>();
                instance.WriteSummaryFlags = new bool[AGGR_LEVEL_MAX];

                string prefix = @"channels_all_aggregate_";
                string postfix = @".crf";

                for (int count = 0; count < AGGR_LEVEL_MAX; count++)
                {
                    string fullpath = Path.Combine(datapath, string.Format("{0}{1}{2}", prefix, count + 1, postfix));
                    instance.AllCHPath[count] = fullpath;
                    // The aggregate files are opened for append exactly as in LoggingOpen, so the
                    // aggregates built here are added after any rows already present.
                    instance.AllCHAggrWriter[count] = new BinaryWriter(new FileStream(fullpath, FileMode.Append, FileAccess.Write, FileShare.ReadWrite));
                    instance.AllCHAggrReader[count] = new BinaryReader(new FileStream(fullpath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite));
                    instance.AggregationSampleBuf.Add(new byte[channelMetaData._Data._Direct._SampleSize * 3]);
                    instance.WriteSummaryFlags[count] = false;
                }

                instance.BlockCahce = null;

                // ReadLine uses this as its row length. Of the open methods, only this one sets
                // it.
                instance.SampleSize = channelMetaData._Data._Direct._SampleSize;
                // Skips the file header so that the first ReadLine returns row 0.
                instance.AllCHReader.BaseStream.Position = channelMetaData._Data._Direct._DataTopPosition;


            }
            catch (Exception er)
            {
                DebugPrint.Trace("LoggingOpen Error [{0}]", er.Message);
                return false;
            }
            return true;
        }
        /// <summary>
        /// 演算元の1Lineの取得
        /// </summary>
        /// <returns>
        /// true:処理成功
        /// false:処理失敗
        /// </returns>
        public static bool ReadLine()
        {
            try
            {
                // ReadBytes replaces the buffer. At end of file it returns a shorter or empty
                // array, and the read is then reported as failed.
                instance.SampleBuf = instance.AllCHReader.ReadBytes(instance.SampleSize);
                // ReadBytes returns fewer bytes only at the end of the file. For example, with
                // SampleSize 40 and 25 bytes left, SampleBuf becomes a 25-byte array and false
                // tells the caller the rows are exhausted.
                if (instance.SampleBuf.Length < instance.SampleSize)
                {
                    return false;
                }
            }
            catch
            {
                // Exceptions, for example when no reader is open, are also reported as the end of
                // the data.
                return false;
            }
            return true;
        }
        /// <summary>
        /// 演算元の1Lineの特定chのデータを取得
        /// （読み込みOPENしてから必ず一回先頭のReadLineを実行する必要がある）
        /// </summary>
        /// <param name="channelMetaData">演算元の特定ch</param>
        /// <param name="offset">
        /// 演算元から対象演算要素を取得する場合に
        /// 取得データをずらしたい場合の数値
        /// </param>
        /// <returns>対象値</returns>
        public static double ReadCHValue(ChannelMetaData channelMetaData, int offset=0)
        {
            // Stays 0.0 when the value type matches none of the cases below.
            double value = 0.0;
            // Byte position inside the current row. For example, a strip offset of 8 with an
            // offset of 2 reads from byte 10.
            int start = channelMetaData._Data._Direct._StripOffset + offset;
            unsafe
            {
                // Pinning lets the row bytes be reinterpreted as the channel's numeric type. Only
                // the start index is range-checked, so start plus the type's width (2, 4 or 8
                // bytes) must fit within the row.
                fixed (byte* P = &instance.SampleBuf[start])
                {
                    // The type name chooses the width and signedness of the read. Each raw value
                    // is passed with the channel's data, value and special-value metadata to
                    // ChannelSpecialVal.Conv, and its result is returned.
                    switch (channelMetaData._Data._ValueType)
                    {
                        case "FLOAT":
                            value = (ChannelSpecialVal.Conv(*((float*)P),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        channelMetaData._SpecialValues,
                                        channelMetaData.SpecialMetaRawValues));
                            break;

                        case "DOUBLE":
                            value = (ChannelSpecialVal.Conv(*((double*)P),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        channelMetaData._SpecialValues,
                                        channelMetaData.SpecialMetaRawValues));
                            break;

                        case "SHORT":
                            value = (ChannelSpecialVal.Conv(*((short*)P),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        channelMetaData._SpecialValues,
                                        channelMetaData.SpecialMetaRawValues));
                            break;
                        case "USHORT":
                            value = (ChannelSpecialVal.Conv(*((ushort*)P),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        channelMetaData._SpecialValues,
                                        channelMetaData.SpecialMetaRawValues));
                            break;

                        case "INT":
                            value = (ChannelSpecialVal.Conv(*((int*)P),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        channelMetaData._SpecialValues,
                                        channelMetaData.SpecialMetaRawValues));
                            break;

                        case "UINT":
                            value = (ChannelSpecialVal.Conv(*((uint*)P),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        channelMetaData._SpecialValues,
                                        channelMetaData.SpecialMetaRawValues));
                            break;

                        case "LONG":
                            value = (ChannelSpecialVal.Conv(*((long*)P),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        channelMetaData._SpecialValues,
                                        channelMetaData.SpecialMetaRawValues));
                            break;

                        case "ULONG":
                            value = (ChannelSpecialVal.Conv(*((ulong*)P),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        channelMetaData._SpecialValues,
                                        channelMetaData.SpecialMetaRawValues));
                            break;

                        // An unrecognised type reads nothing and returns 0.0.
                        default:
                            break;
                    }
                }
            }
            return value;
        }
        #endregion
        #region 表示系API
        /// <summary>
        /// 波形表示用オープン
        /// </summary>
        /// <param name="channelStructure">調査用チャンネル構成</param>
        /// <returns>
        /// true:処理成功
        /// false:処理失敗
        /// </returns>
        public static bool ViewOpen(ChannelStructure channelStructure)
        {
            // Failures are logged and return false.
            try
            {
                ChannelMetaData channelMetaData = channelStructure.ChannelMetaData[0];
                // This one path is used both for the reader and for every FileBlock built below.
                string channelfilepath = channelMetaData.ChannelDataFile;
                //チャンネルファイルフォーマットごとに個別クラスで対応する
                //ChannelSameIO　同時記録用
                instance.AllCHReader = new BinaryReader(new FileStream(channelfilepath, FileMode.Open, FileAccess.Read, FileShare.Read));
                // Opening with FileShare.Read (on the line above) lets other readers in but
                // refuses any writer. It also fails while another handle already has the file open
                // for writing.
                instance.SampleBuf = new byte[channelMetaData._Data._Direct._SampleSize];


                //全ch集約
                instance.AllCHPath = new string[AGGR_LEVEL_MAX];
                instance.AllCHAggrReader = new BinaryReader[AGGR_LEVEL_MAX];
                // Only readers are opened in this mode. The writer array and the summary flags are
                // not reassigned here.
                instance.AggregationSampleBuf = new List<byte[]>();

                string prefix = @"channels_all_aggregate_";
                string postfix = @".crf";
                string file_root = channelStructure.RootDir;
                for (int count = 0; count < AGGR_LEVEL_MAX; count++)
                {
                    string fullpath = Path.Combine(file_root, string.Format("{0}{1}{2}", prefix, count + 1, postfix));
                    instance.AllCHPath[count] = fullpath;
                    // The loop stops at the first missing level. For example, if files 1 to 3
                    // exist and file 4 does not, readers 0 to 2 are opened, AllCHPath is filled up
                    // to slot 3, and AggregationSampleBuf holds three entries.
                    if (File.Exists(fullpath)==false)
                    {
                        break;
                    }
                    instance.AllCHAggrReader[count] = new BinaryReader(new FileStream(fullpath, FileMode.Open, FileAccess.Read, FileShare.Read));
                    instance.AggregationSampleBuf.Add(new byte[channelMetaData._Data._Direct._SampleSize * 3]);
                }

                // Building this cache switches the indexed ReadCHValue to block-wise cached reads
                // for every channel listed here.
                instance.BlockCahce = new Dictionary<string, FileBlock>();
                foreach (ChannelMetaData metaData in channelStructure.ChannelMetaData)
                {
                    // The entry is keyed by channel id, so a later channel with the same id
                    // replaces the earlier block. Each block loads lazily on its first ReadValue.
                    instance.BlockCahce[metaData._Id] = new FileBlock(channelfilepath, metaData);
                }

            }
            catch (Exception er)
            {
                DebugPrint.Trace("ViewOpen Error [{0}]", er.Message);
                return false;
            }
            return true;
        }
        #endregion
        #region 演算系API
        /// <summary>
        /// 演算用オープン
        /// </summary>
        /// <param name="channelMetaData">対象チャンネル構成</param>
        /// <returns>
        /// true:処理成功
        /// false:処理失敗
        /// </returns>
        public static bool PowerCalcOpen(ChannelMetaData channelMetaData)
        {
            // Only the data reader is opened. Its position starts at 0, so reads go through the
            // indexed ReadCHValue or SetReadCHOffset, which seek before reading.
            try
            {
                //ChannelSameIO　同時記録用
                instance.AllCHReader = new BinaryReader(new FileStream(channelMetaData.ChannelDataFile, FileMode.Open, FileAccess.Read, FileShare.Read));
            }
            catch (Exception er)
            {
                DebugPrint.Trace("PowerCalcOpen Error [{0}]", er.Message);
                return false;
            }
            return true;
        }
        /// <summary>
        /// 演算用クローズ
        /// </summary>
        /// <returns>
        /// true:処理成功
        /// false:処理失敗
        /// </returns>
        public static bool PowerCalcClose()
        {
            try
            {
                // The null check, together with the reset below, makes a second call a no-op and
                // lets a later Close skip this reader.
                if (instance.AllCHReader != null)
                {
                    instance.AllCHReader.Close();
                    instance.AllCHReader = null;
                }
            }
            catch (Exception er)
            {
                DebugPrint.Trace("PowerCalcClose Error [{0}]", er.Message);
                return false;
            }
            return true;
        }
        #endregion
        #region 記録写像用共通API
        /// <summary>
        /// チャンネルの値をバッファにマッピングする処理
        /// 同時記録用
        /// </summary>
        /// <param name="channelMetaData">対象チャンネル情報</param>
        /// <param name="value">対象値</param>
        /// <param name="offset">
        /// チャンネル情報から対象演算要素を取得する場合に
        /// 取得データをずらしたい場合の数値
        /// 演算ログで複数1Byte演算要素を持つ場合の応答向け
        /// </param>
        public static void WriteCHValue(ChannelMetaData channelMetaData, double value, int offset = 0)
        {
            // This returns early when no writer exists, such as after AggregateOpen, after Close,
            // or when LoggingOpen failed before creating the writer.
            if (instance.AllCHWriter == null)
            {
                //記録側のオープンで失敗している場合は抜ける
                return;
            }
            // Uses the same position rule as the row-buffer ReadCHValue, so a value written here
            // at a strip offset and shift is read back with the same pair.
            int start = channelMetaData._Data._Direct._StripOffset + offset;
            unsafe
            {
                fixed (byte* P = &instance.SampleBuf[start])
                {
                    switch (channelMetaData._Data._ValueType)
                    {
                        // Floating types only go through the scaling inverse. They never take the
                        // logic-bit path.
                        case "FLOAT":
                            *((float*)P) = ConvFloat(channelMetaData, value);
                            break;

                        case "DOUBLE":
                            *((double*)P) = ConvDouble(channelMetaData, value);
                            break;

                        case "SHORT":
                            // Logic channels of the same-file type share an integer word, each
                            // owning the bit or bits in its _LogicPosition mask. For example, word
                            // 0x01, mask 0x04 and value 3.0 give BitSet 0x04, so the word becomes
                            // 0x05. A value of 0 leaves the word unchanged, so bits are only ever
                            // set, and the buffer must be zeroed between rows.
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((short*)P) = (short)((*((short*)P)) | ((short)BitSet((int)value, mask_bit)));
                            }
                            else
                            {
                                *((short*)P) = ConvShort(channelMetaData, value);
                            }
                            break;
                        case "USHORT":
                            // Same bit merge at 16 bits. The unsigned cast keeps the mask's low 16
                            // bits.
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((ushort*)P) = (ushort)((*((ushort*)P)) | ((ushort)BitSet((int)value, mask_bit)));
                            }
                            else
                            {
                                *((ushort*)P) = ConvUShort(channelMetaData, value);
                            }
                            break;

                        case "INT":
                            // Same bit merge at 32 bits. A mask in the low 32 bits passes through
                            // the int cast unchanged.
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((int*)P) = (*((int*)P)) | ((int)BitSet((int)value, mask_bit));
                            }
                            else
                            {
                                *((int*)P) = ConvInt(channelMetaData, value);
                            }
                            break;

                        case "UINT":
                            // The unsigned value is stored through an int pointer. The cast only
                            // reinterprets the four bytes, so, for example, 4294967295 is kept as
                            // the byte pattern FFFFFFFF.
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((int*)P) = (int)((*((uint*)P)) | ((uint)BitSet((int)value, mask_bit)));
                            }
                            else
                            {
                                *((int*)P) = (int)ConvUInt(channelMetaData, value);
                            }
                            break;

                        case "LONG":
                            // The mask is merged at its full 64-bit width with no narrowing.
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((long*)P) = ((*((long*)P)) | BitSet((int)value, mask_bit));
                            }
                            else
                            {
                                *((long*)P) = ConvLong(channelMetaData, value);
                            }
                            break;

                        case "ULONG":
                            // The ulong result is stored through a long pointer with the same
                            // bytes. For example, 9223372036854775808 is stored as the bit pattern
                            // of long.MinValue.
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((long*)P) = ((*((long*)P)) | BitSet((int)value, mask_bit));
                            }
                            else
                            {
                                *((long*)P) = (long)ConvULong(channelMetaData, value);
                            }
                            break;

                        // An unknown type writes nothing, so those bytes keep the zeros from the
                        // last flush.
                        default:
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// チャンネル集約情報の値をバッファにマッピングする処理
        /// </summary>
        /// <param name="level">集約レベル</param>
        /// <param name="channelMetaData">対象チャンネル情報</param>
        /// <param name="values">対象値[0]最小値[1]最大時[2]平均値</param>
        public static void WriteCHAggrValue(int level, ChannelMetaData channelMetaData, double[] values)
        {
            // The level is marked dirty before the switch, so the next WriteAggrFlush appends this
            // level's row even when the value type matches no case.
            instance.WriteSummaryFlags[level] = true;
            // Every channel takes three consecutive values here. For example, a FLOAT channel at
            // strip offset 8 in the data row takes bytes 24 to 35 in the aggregate row: 24 for
            // min, 28 for max and 32 for avg.
            int start = channelMetaData._Data._Direct._StripOffset * 3;

            unsafe
            {
                // Here level is the zero-based array index (0 to 6 for files 1 to 7). In
                // SetReadCHOffset and ReadCHDataDouble, level 0 instead means the raw data file.
                fixed (byte* P = &instance.AggregationSampleBuf[level][start])
                {
                    switch (channelMetaData._Data._ValueType)
                    {
                        // values[0], [1] and [2] are stored in that order at consecutive
                        // positions, which is the order SetReadCHOffset and ReadCHDataDouble read
                        // them back in.
                        case "FLOAT":
                            *((float*)P) = ConvFloat(channelMetaData, values[0]);
                            *((float*)(P + sizeof(float))) = ConvFloat(channelMetaData, values[1]);
                            *((float*)(P + sizeof(float) + sizeof(float))) = ConvFloat(channelMetaData, values[2]);
                            break;

                        case "DOUBLE":
                            *((double*)P) = ConvDouble(channelMetaData, values[0]);
                            *((double*)(P + sizeof(double))) = ConvDouble(channelMetaData, values[1]);
                            *((double*)(P + sizeof(double) + sizeof(double))) = ConvDouble(channelMetaData, values[2]);
                            break;

                        case "SHORT":
                            // In the logic case each of the three values sets the same mask bit in
                            // its own word. For example, min 0, max 1 and avg 0.5 set the bit only
                            // in the max word, because 0.5 truncates to 0.
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((short*)P) = (short)((*((short*)P)) | ((short)BitSet((int)values[0], mask_bit)));
                                *((short*)(P + sizeof(short))) = (short)((*((short*)(P + sizeof(short)))) | ((short)BitSet((int)values[1], mask_bit)));
                                *((short*)(P + sizeof(short) + sizeof(short))) = (short)((*((short*)(P + sizeof(short) + sizeof(short)))) | ((short)BitSet((int)values[2], mask_bit)));
                            }
                            else
                            {
                                *((short*)P) = ConvShort(channelMetaData, values[0]);
                                *((short*)(P + sizeof(short))) = ConvShort(channelMetaData, values[1]);
                                *((short*)(P + sizeof(short) + sizeof(short))) = ConvShort(channelMetaData, values[2]);
                            }
                            break;
                        case "USHORT":
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((ushort*)P) = (ushort)((*((ushort*)P)) | ((ushort)BitSet((int)values[0], mask_bit)));
                                *((ushort*)(P + sizeof(ushort))) = (ushort)((*((ushort*)(P + sizeof(ushort)))) | ((ushort)BitSet((int)values[1], mask_bit)));
                                *((ushort*)(P + sizeof(ushort) + sizeof(ushort))) = (ushort)((*((ushort*)(P + sizeof(ushort) + sizeof(ushort)))) | ((ushort)BitSet((int)values[2], mask_bit)));
                            }
                            else
                            {
                                *((ushort*)P) = ConvUShort(channelMetaData, values[0]);
                                *((ushort*)(P + sizeof(ushort))) = ConvUShort(channelMetaData, values[1]);
                                *((ushort*)(P + sizeof(ushort) + sizeof(ushort))) = ConvUShort(channelMetaData, values[2]);
                            }
                            break;
                        case "INT":
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((int*)P) = (*((int*)P)) | ((int)BitSet((int)values[0], mask_bit));
                                *((int*)(P + sizeof(int))) = (*((int*)(P + sizeof(int)))) | ((int)BitSet((int)values[1], mask_bit));
                                *((int*)(P + sizeof(int) + sizeof(int))) = (*((int*)(P + sizeof(int) + sizeof(int)))) | ((int)BitSet((int)values[2], mask_bit));
                            }
                            else
                            {
                                *((int*)P) = ConvInt(channelMetaData, values[0]);
                                *((int*)(P + sizeof(int))) = ConvInt(channelMetaData, values[1]);
                                *((int*)(P + sizeof(int) + sizeof(int))) = ConvInt(channelMetaData, values[2]);
                            }
                            break;

                        case "UINT":
                            // The same byte reinterpretation as in WriteCHValue's UINT case is
                            // applied to each of the three values. sizeof(int) and sizeof(uint)
                            // are both 4, so the offsets agree.
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((int*)P) = (int)((*((uint*)P)) | ((uint)BitSet((int)values[0], mask_bit)));
                                *((int*)(P + sizeof(int))) = (int)((*((uint*)(P + sizeof(uint)))) | ((uint)BitSet((int)values[1], mask_bit)));
                                *((int*)(P + sizeof(int) + sizeof(int))) = (int)((*((uint*)(P + sizeof(uint) + sizeof(uint)))) | ((uint)BitSet((int)values[2], mask_bit)));
                            }
                            else
                            {
                                *((int*)P) = (int)ConvUInt(channelMetaData, values[0]);
                                *((int*)(P + sizeof(uint))) = (int)ConvUInt(channelMetaData, values[1]);
                                *((int*)(P + sizeof(uint) + sizeof(uint))) = (int)ConvUInt(channelMetaData, values[2]);
                            }
                            break;

                        case "LONG":
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((long*)P) = ((*((long*)P)) | BitSet((int)values[0], mask_bit));
                                *((long*)(P + sizeof(long))) = ((*((long*)(P + sizeof(long)))) | BitSet((int)values[1], mask_bit));
                                *((long*)(P + sizeof(long) + sizeof(long))) = ((*((long*)(P + sizeof(long) + sizeof(long)))) | BitSet((int)values[2], mask_bit));
                            }
                            else
                            {
                                *((long*)P) = ConvLong(channelMetaData, values[0]);
                                *((long*)(P + sizeof(long))) = ConvLong(channelMetaData, values[1]);
                                *((long*)(P + sizeof(long) + sizeof(long))) = ConvLong(channelMetaData, values[2]);
                            }
                            break;

                        case "ULONG":
                            if ((channelMetaData._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                                && (channelMetaData._Data._Direct._IsLogicData == true))
                            {
                                //特殊対応
                                //論理変数： ただし、「Scaling」により「Offset」以外の数値に設定されていた場合は、
                                //           読み込んだ値が0以外の場合は 論理出力1（Scalingは無視） ⇒ Offset値が出力
                                //           となるため、注意する。
                                //           （例）
                                //				   Offset＝1000、Rate＝2の場合、
                                //				   読み込んだ値が0以外の場合、論理出力1 ⇒ 出力は1000になる。
                                long mask_bit = channelMetaData._Data._Direct._LogicPosition;
                                *((long*)P) = ((*((long*)P)) | BitSet((int)values[0], mask_bit));
                                *((long*)(P + sizeof(long))) = ((*((long*)(P + sizeof(long)))) | BitSet((int)values[1], mask_bit));
                                *((long*)(P + sizeof(long) + sizeof(long))) = ((*((long*)(P + sizeof(long) + sizeof(long)))) | BitSet((int)values[2], mask_bit));
                            }
                            else
                            {
                                *((long*)P) = (long)ConvULong(channelMetaData, values[0]);
                                *((long*)(P + sizeof(ulong))) = (long)ConvULong(channelMetaData, values[1]);
                                *((long*)(P + sizeof(ulong) + sizeof(ulong))) = (long)ConvULong(channelMetaData, values[2]);
                            }
                            break;

                        // An unknown type leaves the three slots zeroed, and the row is still
                        // appended because the flag was set above.
                        default:
                            break;
                    }
                }
            }
        }
        /// <summary>
        /// Flush処理
        /// 役割は今までにWriteChannelValueで書き込んだBufferの中身のデータの
        /// Fileへの書き込み
        /// 併せて集約フラグの管理も行う。
        /// </summary>
        /// <param name="channelMetaData">対象チャンネルリスト</param>
        /// <returns>
        /// true:処理成功
        /// false:処理失敗
        /// </returns>
        public static bool WriteFlush(List<ChannelMetaData> channelMetaData)
        {
            try
            {
                // Without a writer (aggregate mode), no data row is added, but the buffers are
                // still cleared and the counters still advance.
                if (instance.AllCHWriter != null)
                {
                    instance.AllCHWriter.Write(instance.SampleBuf);
                    // Flushing both BinaryWriter and FileStream makes the row visible through the
                    // separate reader, which shares the file.
                    instance.AllCHWriter.Flush();
                }
                // Zeroing is required because logic bits are only ever set and never cleared.
                // Without it, a channel not written in the next step would also repeat its old
                // value.
                Array.Clear(instance.SampleBuf, 0, instance.SampleBuf.Length);
                // The aggregate rows are appended in the same call. Its bool result is not checked
                // here, and its own failures are only logged.
                WriteAggrFlush();
                //集約情報
                foreach (ChannelMetaData item in channelMetaData)
                {
                    item._Data._Count++;    //step毎でのみ+1し記録した行数を求める
                    // FileBlock.ReadValue uses _Count to cut off the last block. For example,
                    // after 2500 flushes block 2 loads 2500 - 2048 = 452 rows. The element count
                    // of the first aggregate entry advances by one at the same time.
                    item._Data._Aggr._List[0]._ElementCount++;
                }
            }
            catch (Exception er)
            {
                DebugPrint.Trace("WriteCHFlush Error [{0}]", er.Message);
                return false;
            }
            return true;
        }
        /// <summary>
        /// Flush処理
        /// 役割は従来までにWriteChannelValueで書き込んだBufferの中身のデータの
        /// Fileへの書き込み
        /// </summary>
        /// <returns>
        /// true:処理成功
        /// false:処理失敗
        /// </returns>
        public static bool WriteAggrFlush()
        {
            // WriteFlush calls this after each data row, and callers can also call it alone to
            // push aggregate rows without a data row.
            try
            {
                //ダーティフラグが立っている（値の変更があった）場合に書き込みを行う
                for (int count = 0; count < instance.WriteSummaryFlags.Length; count++)
                {
                    // Only levels touched since the last flush get a row, so each aggregate file
                    // grows at its own rate.
                    if (instance.WriteSummaryFlags[count] == true)
                    {
                        instance.AllCHAggrWriter[count].Write(instance.AggregationSampleBuf[count]);
                        instance.AllCHAggrWriter[count].Flush();
                        Array.Clear(instance.AggregationSampleBuf[count], 0, instance.AggregationSampleBuf[count].Length);
                        // The flag is cleared only after the write succeeds. If Write throws, the
                        // flag stays set and the buffer keeps its contents for the next flush.
                        instance.WriteSummaryFlags[count] = false;
                    }

                }

            }
            catch (Exception er)
            {
                DebugPrint.Trace("WriteCHFlush Error [{0}]", er.Message);
                return false;
            }
            return true;
        }
        #endregion
        #region アンリドデータへの値取得写像処理
        /// <summary>
        /// アンドリストデータ取得時の値取得処理(演算処理)
        /// </summary>
        /// <param name="index">対象行取得用Index</param>
        /// <param name="sub_index">対象要素取得用Index</param>
        /// <param name="channelMetaData">対象チャンネルメタデータ</param>
        /// <param name="metaSpecial">対象スペシャル値</param>
        /// <param name="metaRawSpecial">対象Raw特殊記号値</param>
        /// <returns>演算処理結果値</returns>
        public static double ReadCHValue(
            long index,
            long sub_index,
            ChannelMetaData channelMetaData,
            Dictionary<string, string> metaSpecial,
            Dictionary<object, string> metaRawSpecial)
        {

            // The cache exists only after ViewOpen. In the other modes the method falls through to
            // direct seeks.
            if ((instance.BlockCahce != null)
                     && (instance.BlockCahce.ContainsKey(channelMetaData._Id)))
            {
                // sub_index picks one of the cache's three columns for the row, and the block is
                // reloaded only when index moves to another block.
                return instance.BlockCahce[channelMetaData._Id].ReadValue(index, (int)sub_index, metaSpecial, metaRawSpecial);
            }

            double value = 0.0;
            try
            {
                // Seek and read must happen as a pair. The lock keeps another thread from moving
                // the shared position between them.
                lock (instance.AllCHReader)
                {
                    // Worked example: SampleSize 40, index 10, strip 8, sub_index 1, value length
                    // 4 and header 128 give 400 + 8 + 4 + 128 = 540.
                    long pos = (channelMetaData._Data._Direct._SampleSize * index)
                             + channelMetaData._Data._Direct._StripOffset
                             + (sub_index * channelMetaData._Data._ValueLength)
                             + channelMetaData._Data._Direct._DataTopPosition;
                    // Seeking past the end does not throw, but the read that follows throws
                    // EndOfStreamException, which ends in the NaN below.
                    instance.AllCHReader.BaseStream.Seek(pos, SeekOrigin.Begin);
                    // BinaryReader decodes little-endian values of the width given by the type
                    // name.
                    switch (channelMetaData._Data._ValueType)
                    {
                        case "FLOAT":

                            value = ChannelSpecialVal.Conv(
                                        instance.AllCHReader.ReadSingle(),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        metaSpecial,
                                        metaRawSpecial);
                            break;

                        case "DOUBLE":

                            value = ChannelSpecialVal.Conv(
                                        instance.AllCHReader.ReadDouble(),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        metaSpecial,
                                        metaRawSpecial);
                            break;
                        case "SHORT":

                            value = ChannelSpecialVal.Conv(
                                        instance.AllCHReader.ReadInt16(),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        metaSpecial,
                                        metaRawSpecial);
                            break;
                        case "USHORT":
                            value = ChannelSpecialVal.Conv(
                                         instance.AllCHReader.ReadUInt16(),
                                         channelMetaData._Data,
                                         channelMetaData._Value,
                                         metaSpecial,
                                         metaRawSpecial);
                            break;
                        case "INT":

                            value = ChannelSpecialVal.Conv(
                                         instance.AllCHReader.ReadInt32(),
                                         channelMetaData._Data,
                                         channelMetaData._Value,
                                         metaSpecial,
                                         metaRawSpecial);
                            break;

                        case "UINT":
                            value = ChannelSpecialVal.Conv(
                                        instance.AllCHReader.ReadUInt32(),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        metaSpecial,
                                        metaRawSpecial);
                            break;

                        case "LONG":

                            value = ChannelSpecialVal.Conv(
                                        instance.AllCHReader.ReadInt64(),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        metaSpecial,
                                        metaRawSpecial);
                            break;

                        case "ULONG":

                            value = ChannelSpecialVal.Conv(
                                        instance.AllCHReader.ReadUInt64(),
                                        channelMetaData._Data,
                                        channelMetaData._Value,
                                        metaSpecial,
                                        metaRawSpecial);
                            break;

                        // An unknown type returns 0.0 without reading.
                        default:
                            break;
                    }
                }
            }
            catch (Exception er)
            {
                DebugPrint.Trace("ReadCHValue Error [{0}]", er.Message);
                // NaN lets callers tell a failed read apart from a stored zero. A missing reader
                // also ends up here, because lock on a null reference throws.
                return double.NaN;
            }

            return value;
        }
        #endregion

        #region アンドロイド対策用API

        /// <summary>
        /// 指定Indexにオフセットを読み込みの為に設定
        /// </summary>
        /// <param name="level">対象取得集約レベル</param>
        /// <param name="metaData">対象チャンネルメタデータ</param>
        /// <param name="index">対象行取得用Index</param>
        public static void SetReadCHOffset(int level, ChannelMeta.Data metaData, long index)
        {
            try
            {
                // Level 0 is the data file. For example, index 10, SampleSize 40, strip 8 and
                // header 128 put the position at 536.
                if (level == 0)
                {
                    instance.AllCHReader.BaseStream.Position = (index * metaData._Direct._SampleSize)
                                                            + metaData._Direct._StripOffset
                                                            + metaData._Direct._DataTopPosition;
                    return;
                }

                // Aggregate files have no header, and index counts values, three per row. For
                // example, index 7 with SampleSize 40 and strip 8 gives (7/3)*120 + 24 = 264, the
                // min of row 2. The remainder index % 3 is dropped, so reading always starts at
                // min.
                instance.AllCHAggrReader[level - 1].BaseStream.Position
                    = ((index / 3) * (metaData._Direct._SampleSize * 3)) + ((metaData._Direct._StripOffset) * 3);
            }
            catch (Exception er)
            {
                // A missing reader (for example, a level that ViewOpen did not open) or a level
                // outside 0 to 7 is only logged, and no position is set.
                DebugPrint.Trace("SetReadCHOffset Error [{0}]", er.Message);
                return;
            }

        }
        /// <summary>
        /// 対象要素のdoubleを取得する
        /// </summary>
        /// <param name="level">対象取得集約レベル</param>
        /// <param name="metaData">対象チャンネルメタデータ</param>
        /// <param name="metaValue">対象チャンネルメタデータ</param>
        /// <param name="metaSpecial">特殊値/通常値</param>
        /// <param name="metaRawSpecial">特殊記号/raw変換用</param>
        public static double ReadCHDataDouble(int level, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
        {
            double value = 0.0;
            try
            {
                // The read starts at the reader's current position and moves it forward by the
                // value width. Consecutive calls therefore return min, max and avg for aggregate
                // levels, but for level 0 they step into the row's following bytes, so
                // SetReadCHOffset is needed before each row.
                BinaryReader reader;
                // The type name is taken before the aggregate branch below sets metaData to null,
                // so the switch still sees the channel's type.
                string valuetype = metaData._ValueType;

                if (level == 0)
                {
                    reader = instance.AllCHReader;
                }
                else
                {
                    reader = instance.AllCHAggrReader[level - 1];
                    // For aggregate levels, ChannelSpecialVal.Conv receives null in place of the
                    // data metadata. The value and special-value arguments are passed unchanged.
                    metaData = null;
                }

                switch (valuetype)
                {
                    case "FLOAT":
                        value = ChannelSpecialVal.Conv(reader.ReadSingle(), metaData, metaValue, metaSpecial, metaRawSpecial);
                        break;
                    case "DOUBLE":
                        value = ChannelSpecialVal.Conv(reader.ReadDouble(), metaData, metaValue, metaSpecial, metaRawSpecial);
                        break;
                    case "SHORT":
                        value = ChannelSpecialVal.Conv(reader.ReadInt16(), metaData, metaValue, metaSpecial, metaRawSpecial);
                        break;
                    case "USHORT":
                        value = ChannelSpecialVal.Conv(reader.ReadUInt16(), metaData, metaValue, metaSpecial, metaRawSpecial);
                        break;
                    case "INT":
                        value = ChannelSpecialVal.Conv(reader.ReadInt32(), metaData, metaValue, metaSpecial, metaRawSpecial);
                        break;
                    case "UINT":
                        value = ChannelSpecialVal.Conv(reader.ReadUInt32(), metaData, metaValue, metaSpecial, metaRawSpecial);
                        break;
                    case "LONG":
                        value = ChannelSpecialVal.Conv(reader.ReadInt64(), metaData, metaValue, metaSpecial, metaRawSpecial);
                        break;
                    case "ULONG":
                        value = ChannelSpecialVal.Conv(reader.ReadUInt64(), metaData, metaValue, metaSpecial, metaRawSpecial);
                        break;
                    default:
                        // An unknown type reads nothing, so the stream position does not move.
                        value = 0.0;
                        break;
                }
            }
            catch (Exception er)
            {
                // Any failure, including reading past the last row, is logged and returns 0.0,
                // unlike the indexed ReadCHValue, which returns NaN.
                DebugPrint.Trace("SetReadCHOffset Error [{0}]", er.Message);
            }
            return value;
        }

        #endregion
        #region Close処理

        /// <summary>
        /// ファイルクローズ
        /// </summary>
        public static void Close()
        {
            try
            {
                // Each stream is closed and then set to null, so calling Close twice does nothing
                // the second time.
                if (instance.AllCHWriter != null)
                {
                    instance.AllCHWriter.Close();
                    instance.AllCHWriter = null;
                }
                if (instance.AllCHReader != null)
                {
                    instance.AllCHReader.Close();
                    instance.AllCHReader = null;
                }

                // The path array is checked as null only through the writer array, so the loop
                // below assumes the reader array exists once any open has run.
                bool exsit_path = (instance.AllCHAggrWriter != null);
                for (int count = 0; count < AGGR_LEVEL_MAX; count++)
                {
                    if ((exsit_path == true) && (instance.AllCHAggrWriter[count] != null))
                    {
                        instance.AllCHAggrWriter[count].Close();
                        instance.AllCHAggrWriter[count] = null;
                    }
                    // Readers are closed whether or not the writer array exists, which covers the
                    // read-only modes.
                    if (instance.AllCHAggrReader[count] != null)
                    {
                        instance.AllCHAggrReader[count].Close();
                        instance.AllCHAggrReader[count] = null;
                    }

                    // A level that never received a row is deleted here. This comes after both of
                    // the level's handles are closed, because the handles were opened without
                    // delete sharing.
                    if ((exsit_path == true)
                        && (new FileInfo(instance.AllCHPath[count]).Length == 0))
                    {
                        File.Delete(instance.AllCHPath[count]);
                    }
                }

            }
            catch (Exception er)
            {
                // Any exception ends the whole loop, so levels after the failing one are not
                // processed. Close has no return value to report this.
                DebugPrint.Trace("Close Error [{0}]", er.Message);
            }
        }
        #endregion

        #region 他Class支援用
        /// <summary>
        /// 写像ファイルブロック
        /// </summary>
        public class FileBlock
        {
            /// <summary>
            /// Number of rows loaded into the cache at a time. Block n covers rows n*1024 to
            /// n*1024+1023.
            /// </summary>
            private const int BLOCK_SIZE = 1024;                    //集約長取得用
            /// <summary>
            /// Holds converted values, one row per entry of the block, in up to three columns.
            /// </summary>
            private double[,] mCacheBuffer = null;                  //キャッシュバッファ
            private ChannelMetaData mChannelMetaData = null;        //チャンネルMeta情報
            private string mChannelFile = null;                     //チャンネルファイル名
            /// <summary>
            /// Set to -1 so that the first ReadValue always loads, since every computed block
            /// number is 0 or more.
            /// </summary>
            private Int64 mBlockNo = -1;                             //ブロック名

            /// <summary>
            /// コンストラクタ
            /// </summary>
            /// <param name="channel_file">対象ファイル</param>
            /// <param name="channelMetaData">対象チャンネルMeta情報</param>
            public FileBlock(string channel_file, ChannelMetaData channelMetaData)
            {
                this.mChannelFile = channel_file;
                this.mChannelMetaData = channelMetaData;
                this.mCacheBuffer = new double[BLOCK_SIZE, 3];
                this.mBlockNo = -1;
            }
            /// <summary>
            /// Index,サブインデックス型で
            /// 値取得
            /// </summary>
            public double ReadValue(Int64 index, int sub_index, Dictionary<string, string> metaSpecial, Dictionary<object, string> metaRawSpecial)
            {
                // 読み込み対象のブロック番号を取得する
                Int64 block = index / BLOCK_SIZE;

                // 読み込み対象のブロック以外ならファイルを読み込む
                if (block != this.mBlockNo)
                {
                    // The block number is recorded before loading. If the load throws, later reads
                    // in the same block do not retry and return whatever the buffer already holds.
                    this.mBlockNo = block;

                    // Rows available in this block, limited by _Count. For example, _Count 2500
                    // and block 2 give min(1024, 452) = 452. A block beyond _Count gives 0 or a
                    // negative count, so the loop is skipped and the old contents stay.
                    long read_count = Math.Min(BLOCK_SIZE, this.mChannelMetaData._Data._Count - (block * BLOCK_SIZE));

                    //min,max,avg ⇒ 2値、min,avgのみ ⇒ 1値
                    int loopcount = this.mChannelMetaData._Data._Direct._DataMode == "ENVELOPE" ? 2 : 1;
                    // Declared outside the loops, so an unknown value type stores the previous
                    // value instead of 0.
                    double value = 0.0;
                    try
                    {
                        // The file is reopened for each block load and closed by the using block,
                        // separately from the instance's main reader.
                        using (BinaryReader reader = new BinaryReader(new FileStream(this.mChannelFile, FileMode.Open, FileAccess.Read, FileShare.Read)))
                        {

                            long index_base = block * BLOCK_SIZE;

                            for (long count = 0; count < read_count; count++)
                            {
                                // Worked example: SampleSize 40, index_base 2048, strip 8 and
                                // header 128 give 81920 + 8 + 128 = 82056.
                                long pos = (mChannelMetaData._Data._Direct._SampleSize * index_base)
                                         + mChannelMetaData._Data._Direct._StripOffset
                                         + mChannelMetaData._Data._Direct._DataTopPosition;
                                reader.BaseStream.Position = pos;


                                // ENVELOPE reads two consecutive values from the strip offset into
                                // columns 0 and 1. Any other mode fills only column 0, and column
                                // 2 is never written here.
                                for (int index_offset = 0; index_offset < loopcount; index_offset++)
                                {
                                    switch (this.mChannelMetaData._Data._ValueType)
                                    {
                                        case "FLOAT":
                                            value = ChannelSpecialVal.Conv(reader.ReadSingle(), this.mChannelMetaData._Data, this.mChannelMetaData._Value, metaSpecial, metaRawSpecial);
                                            break;
                                        case "DOUBLE":
                                            value = ChannelSpecialVal.Conv(reader.ReadDouble(), this.mChannelMetaData._Data, this.mChannelMetaData._Value, metaSpecial, metaRawSpecial);
                                            break;
                                        case "SHORT":
                                            value = ChannelSpecialVal.Conv(reader.ReadInt16(), this.mChannelMetaData._Data, this.mChannelMetaData._Value, metaSpecial, metaRawSpecial);
                                            break;
                                        case "USHORT":
                                            value = ChannelSpecialVal.Conv(reader.ReadUInt16(), this.mChannelMetaData._Data, this.mChannelMetaData._Value, metaSpecial, metaRawSpecial);
                                            break;
                                        case "INT":
                                            value = ChannelSpecialVal.Conv(reader.ReadInt32(), this.mChannelMetaData._Data, this.mChannelMetaData._Value, metaSpecial, metaRawSpecial);
                                            break;
                                        case "UINT":
                                            value = ChannelSpecialVal.Conv(reader.ReadUInt32(), this.mChannelMetaData._Data, this.mChannelMetaData._Value, metaSpecial, metaRawSpecial);
                                            break;
                                        case "LONG":
                                            value = ChannelSpecialVal.Conv(reader.ReadInt64(), this.mChannelMetaData._Data, this.mChannelMetaData._Value, metaSpecial, metaRawSpecial);
                                            break;
                                        case "ULONG":
                                            value = ChannelSpecialVal.Conv(reader.ReadUInt64(), this.mChannelMetaData._Data, this.mChannelMetaData._Value, metaSpecial, metaRawSpecial);
                                            break;
                                        default:
                                            break;
                                    }
                                    this.mCacheBuffer[count, index_offset] = value;
                                }

                                // Moves to the next row, so the position is recomputed from
                                // scratch each time rather than relying on where the reads left
                                // off.
                                ++index_base;
                            }
                        }
                    }
                    catch (Exception er)
                    {
                        // Failures are only logged, and the buffer keeps what was loaded before
                        // the error.
                        DebugPrint.Trace("FileBlock.ReadValue Error [{0}]", er.Message);
                    }
                }

                // Row within the block. For example, index 2100 is row 52 of block 2.
                return this.mCacheBuffer[index % BLOCK_SIZE, sub_index];
            }
        }
        #endregion

        #region 型変換Service Function

        /// <summary>
        /// Float変換
        /// </summary>
        private static float ConvFloat(ChannelMetaData channelMetaData, double value)
        {
            if (channelMetaData._Value._Scaling._IsScaling)
            {
                // Inverts the scaling to get the stored value. For example, Offset 1000 and Rate 2
                // turn 1010 into 5. A Rate of 0 yields infinity or NaN.
                value = ((value - channelMetaData._Value._Scaling._Offset) / channelMetaData._Value._Scaling._Rate);
            }
            // Narrowing to float rounds to about seven significant digits.
            return (float)value;
        }
        /// <summary>
        /// Double変換
        /// </summary>
        private static double ConvDouble(ChannelMetaData channelMetaData, double value)
        {
            if (channelMetaData._Value._Scaling._IsScaling)
            {
                value = ((value - channelMetaData._Value._Scaling._Offset) / channelMetaData._Value._Scaling._Rate);
            }
            return (double)value;
        }
        /// <summary>
        /// Short変換
        /// </summary>
        private static short ConvShort(ChannelMetaData channelMetaData, double value)
        {
            // The range clamp applies only when scaling is on. Unscaled values are cast directly
            // without it.
            if (channelMetaData._Value._Scaling._IsScaling)
            {
                value = ((value - channelMetaData._Value._Scaling._Offset) / channelMetaData._Value._Scaling._Rate);
                if (value < short.MinValue)
                {
                    // For example, -40000 after scaling is limited to -32768 before the cast.
                    value = short.MinValue;
                }

                if (value > short.MaxValue)
                {
                    value = short.MaxValue;
                }
            }
            // The cast truncates toward zero, so 5.9 becomes 5 and -5.9 becomes -5.
            return (short)value;
        }

        /// <summary>
        /// UShort変換
        /// </summary>
        private static ushort ConvUShort(ChannelMetaData channelMetaData, double value)
        {
            if (channelMetaData._Value._Scaling._IsScaling)
            {
                value = ((value - channelMetaData._Value._Scaling._Offset) / channelMetaData._Value._Scaling._Rate);
                // For example, a scaled value of -3 is stored as 0, since unsigned types cannot
                // hold it.
                if (value < ushort.MinValue)
                {
                    value = (double)ushort.MinValue;
                }

                if (value > ushort.MaxValue)
                {
                    value = (double)ushort.MaxValue;
                }
            }
            return (ushort)value;
        }
        /// <summary>
        /// int変換
        /// </summary>
        private static int ConvInt(ChannelMetaData channelMetaData, double value)
        {
            if (channelMetaData._Value._Scaling._IsScaling)
            {
                value = ((value - channelMetaData._Value._Scaling._Offset) / channelMetaData._Value._Scaling._Rate);
                // This clamps to the 32-bit range before the cast, so 3e9 becomes 2147483647.
                if (value < int.MinValue)
                {
                    value = int.MinValue;
                }

                if (value > int.MaxValue)
                {
                    value = int.MaxValue;
                }
            }
            return (int)value;
        }

        /// <summary>
        /// UInt変換
        /// </summary>
        private static uint ConvUInt(ChannelMetaData channelMetaData, double value)
        {
            if (channelMetaData._Value._Scaling._IsScaling)
            {
                value = ((value - channelMetaData._Value._Scaling._Offset) / channelMetaData._Value._Scaling._Rate);
                // Negative scaled values become 0, and values above 4294967295 are limited to it.
                if (value < uint.MinValue)
                {
                    value = (double)uint.MinValue;
                }

                if (value > uint.MaxValue)
                {
                    value = (double)uint.MaxValue;
                }
            }
            return (uint)value;
        }
        /// <summary>
        /// long変換
        /// </summary>
        private static long ConvLong(ChannelMetaData channelMetaData, double value)
        {
            if (channelMetaData._Value._Scaling._IsScaling)
            {
                value = ((value - channelMetaData._Value._Scaling._Offset) / channelMetaData._Value._Scaling._Rate);

                // The clamp is done in double, where long.MaxValue rounds to 2^63.
                if (value < long.MinValue)
                {
                    value = long.MinValue;
                }

                if (value > long.MaxValue)
                {
                    value = long.MaxValue;
                }
            }
            return (long)value;
        }
        /// <summary>
        /// ULong変換
        /// </summary>
        private static ulong ConvULong(ChannelMetaData channelMetaData, double value)
        {
            if (channelMetaData._Value._Scaling._IsScaling)
            {
                value = ((value - channelMetaData._Value._Scaling._Offset) / channelMetaData._Value._Scaling._Rate);
                // Negative results become 0. The upper limit is ulong.MaxValue as a double, which
                // is 2^64 after rounding.
                if (value < ulong.MinValue)
                {
                    value = (double)ulong.MinValue;
                }

                if (value > ulong.MaxValue)
                {
                    value = (double)ulong.MaxValue;
                }
            }
            return (ulong)value;
        }
        /// <summary>
        /// ビット格納用演算
        /// </summary>
        private static long BitSet(int value, long mask_bit)
        {
            // Any non-zero integer selects the whole mask, so 1 and -1 give the same result.
            // Callers truncate the double first, so 0.7 becomes 0 and sets no bit.
            if (value == 0)
            {
                return 0;
            }
            else
            {
                return mask_bit;
            }
        }

        #endregion
    }







}
