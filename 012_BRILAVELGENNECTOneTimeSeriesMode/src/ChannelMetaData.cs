/*
 * Keeps one channel's metadata together with its sample storage: it reads samples back as scaled
 * values, records new samples while keeping running statistics and a Y range, and runs range
 * analyses such as extremes, crossings, averages and on/off times. Reads go through GetValue,
 * which hands shared-file channels to ChannelSameIO.ReadCHValue and serves per-file channels from
 * a 64-value block cache filled by ReadChache; the analysis routines read through GetValue or its
 * envelope wrappers and drop special markers with IsValidate. Recording starts with SetLoggingMode
 * or InitializeAggregate, which reset the counters and build seven AggregateSummary levels.
 * Per-file channels need WriteOpen before the first WriteValue, and WriteClose waits for the last
 * background summary task before it releases the file. After recording, SetAggrSummary removes
 * empty levels, appends the per-file summary files to the channel file and recomputes the byte
 * position of each level.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using TimeSeriesConstant = BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using TimeSeriesModelConstant = BRILAVEL.GENNECT.One.TimeSeries.Model.Tables.Constant;
using Runtime = System.Runtime.Serialization;
using System.Threading.Tasks;
using System.IO;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Adds runtime state to the ChannelMeta description: a read cache, the running low and high
    /// used for the Y range, the summary levels fed while logging, and the open writer for per-file
    /// channels. Properties marked IgnoreDataMember stay out of data-contract serialization, so
    /// after a round trip they must be set again.
    /// </summary>
    public class ChannelMetaData : ChannelMeta
    {

        /// <summary>
        /// Run length that the noise filter in CalcOnOffTime and CalcOnOffCount demands before a
        /// stretch of same-side samples counts. With the filter off, those methods use 0 instead of
        /// this value.
        /// </summary>
        private const int NoizeFiletrCount = 10;        // オンオフ時間/ノイズ除去オプションで使用する
        /// <summary>
        /// Holds one block of decoded, scaled samples for per-file reads. The block size is the
        /// array length, so block n covers indexes n*64 to n*64+63; for example, index 130 lies in
        /// block 2 at slot 2.
        /// </summary>
        private readonly double[] cacheBuffer = new double[64];
        /// <summary>
        /// Number of the block now held in cacheBuffer. Its starting value matches no block that a
        /// small index can produce, so the first read loads from the file. WriteValue sets it to
        /// -1, which no index of 0 or more maps to, so the first read after each write reloads the
        /// block.
        /// </summary>
        private long cacheBlock = Int32.MaxValue;

        /// <summary>
        /// Running lowest and highest valid values seen by WriteValue. They are seeded again
        /// whenever WriteValue sees _Data._Count at 0, and they set the padded Y range in
        /// _Value._Lower and _Value._Upper.
        /// </summary>
        private double lowValue = Double.MaxValue;
        private double highValue = Double.MinValue;

        /// <summary>
        /// One AggregateSummary for each of levels 1 to 7, kept in level order, so entry level-1
        /// belongs to that level. GetLevelFileName and SetAggrSummary both rely on this order.
        /// </summary>
        private List<AggregateSummary> aggregateSummarys = new List<AggregateSummary>();

        /// <summary>
        /// Set to true by SetLoggingMode and InitializeAggregate. While it is set, GetLevelFileName
        /// answers levels above 0 from the summary list instead of the channel file.
        /// </summary>
        private bool isLogging = false;

        /// <summary>
        /// Exposes the noise run length, so callers that show or check the filter use the same
        /// count as the calculations.
        /// </summary>
        public int GetNoizeFiletrCount()
        {
            return NoizeFiletrCount;
        }
        // Values
        [Runtime.IgnoreDataMember]
        public string ChannelDataFile { get; set; }

        /// <summary>
        /// ChannelDataRoot is the folder of the shared channel files. GetLevelFileName joins it
        /// with ChannelDataFile for the shared-file layout, and the two-argument AggregateSummary
        /// constructor puts the level files in it. ChannelDataFile, just above, is the path that
        /// per-file channels read, append to and derive summary names from.
        /// </summary>
        [Runtime.IgnoreDataMember]
        public string ChannelDataRoot { get; set; }

        /// <summary>
        /// Lazily builds a reverse of _SpecialValues: each entry's value V becomes key
        /// TimeSeriesSpecialValueDictReverse[V] and keeps V as its value. IsValidate looks up a
        /// sample's invariant "G" text among these keys. Once built, the dictionary is cached in
        /// specialPlotValues and reused on later calls.
        /// </summary>
        [Runtime.IgnoreDataMember]
        public Dictionary<string, string> SpecialPlotValues {
            get
            {
                // If building throws, nothing is cached and the raw _SpecialValues is returned.
                // That happens when two entries reverse to the same key, because ToDictionary
                // rejects duplicates, or when a value is missing from the reverse table, because
                // the indexer throws.
                try
                {
                    if (specialPlotValues == null)
                    {
                        // プロットでNaN/OUをBlankにして表示する必要があるため、NaN/OUはDOUBLEのまま登録しています
                        if (_SpecialValues.Count > 0)
                        {
                            this.specialPlotValues = _SpecialValues.ToDictionary(
                                kv => TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[kv.Value],
                                kv => kv.Value
                                );
                        }
                        else
                        {
                            // With no entries, the same dictionary object is stored rather than a
                            // copy, so entries added to _SpecialValues later still appear through
                            // this property.
                            this.specialPlotValues = _SpecialValues;
                        }
                        
                    }
                    return this.specialPlotValues;
                }
                catch (Exception)
                {
                    return _SpecialValues;
                }
                
            }
        }
        private Dictionary<string, string> specialPlotValues = null;

        /// <summary>
        /// 生データ時の特殊数値
        /// </summary>
        [Runtime.IgnoreDataMember]
        public Dictionary<object, string> SpecialMetaRawValues {
            // Lazily parses each _SpecialValues key into the channel's raw value type, so integer
            // samples can be matched by value rather than by text. Keys that do not parse for that
            // type are left out. An unlisted type, or an empty _SpecialValues, gives an empty map.
            get
            {
                try
                {
                    if (specialMetaRawValues == null)
                    {
                        if (_SpecialValues.Count > 0) //meta情報としてSpecialValue情報が出力された場合
                        {
                            // Each branch parses into exactly the column type because the keys are
                            // boxed. A boxed short 5 does not equal a boxed int 5, so ReadChache
                            // and ToRawKey must look up the same type that was stored here.
                            if (this._Data._ValueType == "DOUBLE")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach(string key in _SpecialValues.Keys.ToList())
                                {
                                    double keyTmp;
                                    // Floating keys parse with NumberStyles.Float and the
                                    // invariant culture, so text such as "1E+30" or "-1.5" reads
                                    // the same on every machine, whatever its decimal separator.
                                    if(double.TryParse(key, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out keyTmp))
                                    {
                                        specialMetaRawValues[keyTmp] = _SpecialValues[key];
                                    }
                                }
                            }
                            else if (this._Data._ValueType == "FLOAT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (string key in _SpecialValues.Keys.ToList())
                                {
                                    float keyTmp;
                                    if (float.TryParse(key, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out keyTmp))
                                    {
                                        specialMetaRawValues[keyTmp] = _SpecialValues[key];
                                    }
                                }
                            }
                            else if (this._Data._ValueType == "SHORT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (string key in _SpecialValues.Keys.ToList())
                                {
                                    short keyTmp;
                                    // Integer types parse with NumberStyles.Integer. A key with a
                                    // decimal point or an exponent fails and is skipped, and so is
                                    // a key outside the type's range, such as 70000 for SHORT.
                                    if (short.TryParse(key, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out keyTmp))
                                    {
                                        specialMetaRawValues[keyTmp] = _SpecialValues[key];
                                    }
                                }
                            }
                            else if (this._Data._ValueType == "USHORT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (string key in _SpecialValues.Keys.ToList())
                                {
                                    ushort keyTmp;
                                    if (ushort.TryParse(key, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out keyTmp))
                                    {
                                        specialMetaRawValues[keyTmp] = _SpecialValues[key];
                                    }
                                }
                            }
                            else if (this._Data._ValueType == "INT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (string key in _SpecialValues.Keys.ToList())
                                {
                                    int keyTmp;
                                    if (int.TryParse(key, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out keyTmp))
                                    {
                                        specialMetaRawValues[keyTmp] = _SpecialValues[key];
                                    }
                                }
                            }
                            else if (this._Data._ValueType == "UINT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (string key in _SpecialValues.Keys.ToList())
                                {
                                    uint keyTmp;
                                    if (uint.TryParse(key, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out keyTmp))
                                    {
                                        specialMetaRawValues[keyTmp] = _SpecialValues[key];
                                    }
                                }
                            }
                            else if (this._Data._ValueType == "LONG")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (string key in _SpecialValues.Keys.ToList())
                                {
                                    long keyTmp;
                                    if (long.TryParse(key, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out keyTmp))
                                    {
                                        specialMetaRawValues[keyTmp] = _SpecialValues[key];
                                    }
                                }
                            }
                            else if (this._Data._ValueType == "ULONG")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (string key in _SpecialValues.Keys.ToList())
                                {
                                    ulong keyTmp;
                                    if (ulong.TryParse(key, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out keyTmp))
                                    {
                                        specialMetaRawValues[keyTmp] = _SpecialValues[key];
                                    }
                                }
                            }
                            else
                            {
                                // A value type not listed above gets an empty map, so no raw
                                // integer sample is treated as special for it.
                                specialMetaRawValues = new Dictionary<object, string>();
                            }
                        }
                        else
                        {
                            specialMetaRawValues = new Dictionary<object, string>();
                        }
                        
                    }
                    return this.specialMetaRawValues;
                }
                catch (Exception)
                {
                    // When anything above throws, the caller gets a new empty map, so the raw
                    // lookups then find no special values.
                    return new Dictionary<object, string>();
                }

            }
        }
        private Dictionary<object, string> specialMetaRawValues = null;


        /// <summary>
        /// Encoder from GetWriteAction for the channel's value type. It is set when logging starts,
        /// handed to the per-file summary levels, and looked up again on each per-file WriteValue.
        /// It is null for a value type GetWriteAction does not list.
        /// </summary>
        Action<BinaryWriter, double> writeAction = null;

        /// <summary>
        /// データ数
        /// </summary>
        long sumCount = 0;

        /// <summary>
        /// データ合計値
        /// </summary>
        double sumValue = 0;


        /// <summary>
        /// Append stream to ChannelDataFile for per-file channels, opened by WriteOpen and released
        /// by WriteClose. WriteValue writes through it, so WriteOpen must run before the first
        /// per-file write.
        /// </summary>
        BinaryWriter writeCHFile = null;
        /// <summary>
        /// Background task that hands the latest sample to every summary level. WriteValue waits
        /// for it before starting the next one, so the summaries receive samples in write order,
        /// and WriteClose waits for the last one.
        /// </summary>
        Task summarysTask = null;

        /// <summary>
        /// Last value passed to WriteValue. It is stored before any other work, so it holds the
        /// value even when the write fails.
        /// </summary>
        [Runtime.IgnoreDataMember]
        public double LoggingValue { get; set; }

        /// <summary>
        /// Y range that shows the whole channel (the value band of the meta data).
        /// </summary>
        public (double Lower, double Upper) WideZoom => (this._Value._Lower, this._Value._Upper);

        public ChannelMetaData()
        {
        }

        /// <summary>
        /// Copies the base description through ChannelMeta's constructor. The cache, the summary
        /// list and the writer start from their field initializers.
        /// </summary>
        public ChannelMetaData(ChannelMeta meta)
            : base(meta)
        {
        }


        /// <summary>
        /// Turns one raw sample into its plotted value. With isCheckSpecial, a sample that matches
        /// a special entry becomes the number from TimeSeriesSpecialValueDictReverse instead of
        /// being scaled. Otherwise, and whenever isCheckSpecial is false, scaling applies
        /// value*Rate+Offset if _IsScaling is set; raw 100 with Rate 0.5 and Offset 10 gives 60.
        /// With isCheckSpecial and a value type outside the listed cases, the input comes back
        /// unchanged.
        /// </summary>
        public double GetScaledValue(double value, bool isCheckSpecial = false)
        {
            if (isCheckSpecial)
            {
                switch (_Data._ValueType)
                {
                    case "DOUBLE":
                    case "FLOAT":
                        {
                            // Floating samples are matched by their invariant "G" text, the same
                            // form used for the _SpecialValues keys, so 1.5 is looked up as "1.5".
                            string key = value.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                            if (this._SpecialValues.ContainsKey(key))
                            {
                                value = double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[_SpecialValues[key]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                            }
                            else
                            {
                                if (this._Value._Scaling._IsScaling)
                                {
                                    value = value * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                }
                                else
                                {
                                    // DOUBLE/FLOATだがスケーリングが無いので生データ値を設定
                                    value = value;
                                }
                            }
                            break;
                        }
                    case "SHORT":
                    case "USHORT":
                    case "INT":
                    case "UINT":
                    case "LONG":
                    case "ULONG":
                        {
                            // Integer samples are truncated toward zero to a long, then boxed as
                            // the column type by ToRawKey, so they can equal the typed keys of
                            // SpecialMetaRawValues. For SHORT, 3.9 becomes 3 and is looked up as a
                            // boxed short 3.
                            long key = (long)value;
                            object rawKey = ToRawKey(key);
                            if (this.SpecialMetaRawValues.ContainsKey(rawKey))
                            {
                                value = double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[SpecialMetaRawValues[rawKey]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                            }
                            else
                            {
                                if (this._Value._Scaling._IsScaling)
                                {
                                    // Scaling uses the truncated key, not the incoming double, so
                                    // any fraction in the input is gone by this point.
                                    value = key * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                }
                                else
                                {
                                    // スケーリングが無いので生データ値を設定
                                    value = key;
                                }
                            }
                        break;
                        }
                }

            }
            else
            {
                // Without the special check, the incoming double is scaled or returned as it is,
                // and keeps any fraction.
                if (this._Value._Scaling._IsScaling)
                {
                    value = value * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                }
                else
                {
                    // スケーリングが無いので生データ値を設定
                    value = value;
                }
            }
            return value;
        }

        /// <summary>
        /// Boxes a long as the column's raw type so that it matches the keys of
        /// SpecialMetaRawValues. The casts run in C#'s default unchecked context, so an
        /// out-of-range value wraps: for SHORT, 70000 becomes 4464. LONG and any unlisted type keep
        /// the long itself.
        /// </summary>
        private object ToRawKey(long key)
        {
            switch (_Data._ValueType)
            {
                case "SHORT": return (short)key;
                case "USHORT": return (ushort)key;
                case "INT": return (int)key;
                case "UINT": return (uint)key;
                case "ULONG": return (ulong)key;
                default: return key;
            }
        }

        /// <summary>
        /// Returns the scaled sample at index. An index past the end is pulled back to the last
        /// stored sample, or to 0 for an empty channel. Shared-file channels hand the read to
        /// ChannelSameIO.ReadCHValue. Per-file channels are served from cacheBuffer and reload it
        /// through ReadChache when the index falls in another block. Callers keep index at 0 or
        /// above.
        /// </summary>
        public double  GetValue(long index)
        {
            if (this._Data._Direct._DataChannelType == TimeSeriesConstant.ChannelTypeSameFile)
            {
                long offset =0;
                // ENVELOPE data in the shared file has two values per element, so the index is
                // split into element index/2 and slot index%2. Index 7 reads element 3, slot 1,
                // and the element is then pulled back against _Data._Count.
                if (this._Data._Direct._DataMode == "ENVELOPE")
                {
                    offset = index % 2;
                    index = index / 2;
                    if (index >= this._Data._Count)
                    {
                        index = this._Data._Count - 1;
                        if (this._Data._Count == 0)
                            index = 0;
                    }
                }
                else
                {
                    if (index >= this._Data._Count)
                    {
                        index = this._Data._Count - 1;
                        if (this._Data._Count == 0)
                            index = 0;
                    }
                }
                // 一つのファイルに全データ保存形式
                return ChannelSameIO.ReadCHValue(index, offset, this, _SpecialValues, SpecialMetaRawValues);
            }
            else
            {
                // 範囲外アクセスは最終データ位置に丸める
                if (this._PlotType == "LINE_AREA" ||
                    this._PlotType == "STEP_AREA_LOG" ||
                    this._PlotType == "STEP_AREA_ANA")
                {
                    // For the area plot types the file holds two values per element, so the valid
                    // range is twice _Data._Count, and the clamp lands on the first value of the
                    // last element. With Count 5, index 12 becomes 8.
                    if (index >= this._Data._Count * 2)
                    {
                        index = (this._Data._Count - 1) * 2;
                        if (this._Data._Count == 0)
                            index = 0;
                    }
                }
                else
                {
                    if (index >= this._Data._Count)
                    {
                        index = this._Data._Count - 1;
                        if (this._Data._Count == 0)
                            index = 0;
                    }
                }
                // The block and the slot both come from the buffer length. With 64 slots, index
                // 200 is block 3, slot 8.
                long block = index / cacheBuffer.Length;
                // Cacheブロック
                if (block != cacheBlock)
                {
                    // ReadChache records the block number before it reads, so the block counts as
                    // loaded even if the read throws.
                    ReadChache(block);
                }

                return cacheBuffer[index % cacheBuffer.Length];
            }

        }

        /// <summary>
        /// エンベロープ最大値取得
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        public double GetValue_Envelope_Max(long index)
        {
            // Maps an envelope element index to the first of its two stored values, so element 4
            // reads index 8. For envelope data, WriteValue stores the max first and the min
            // second, which is why the max sits at the even index.
            return GetValue(index * 2);
        }

        /// <summary>
        /// エンベロープ最小値取得
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        public double GetValue_Envelope_Min(long index)
        {
            // The min is the odd slot right after the max, so element 4 reads index 9.
            return GetValue(index * 2 + 1);
        }

        /// <summary>
        /// Copies the other channel's summary list into a new list. The AggregateSummary objects
        /// themselves are shared, so both channels then feed and read the same summaries.
        /// </summary>
        public void SetAggregateSummaries(ChannelMetaData channelMetaData)
        {
           aggregateSummarys = new List<AggregateSummary>(channelMetaData.aggregateSummarys);
        }

        /// <summary>
        /// Picks a BinaryWriter call that matches _Data._ValueType, so each value is written in the
        /// column's width, for example 2 bytes for SHORT and 8 for DOUBLE. The double is cast
        /// first, so integer types lose the fraction and FLOAT is rounded to single precision. An
        /// unlisted type gives null.
        /// </summary>
        public Action<BinaryWriter, double> GetWriteAction()
        {
            switch (_Data._ValueType)
            {
                case "FLOAT":
                    return ((f, val) => f.Write((Single)val));
                case "DOUBLE":
                    return ((f, val) => f.Write((double)val));
                case "SHORT":
                    return ((f, val) => f.Write((short)val));
                case "USHORT":
                    return ((f, val) => f.Write((ushort)val));
                case "INT":
                    return ((f, val) => f.Write((int)val));
                case "UINT":
                    return ((f, val) => f.Write((uint)val));
                case "LONG":
                    return ((f, val) => f.Write((long)val));
                case "ULONG":
                    return ((f, val) => f.Write((ulong)val));
                default:
                    return null;
            }
        }

        /// <summary>
        /// Resets the channel to an empty recording. It clears the counts, the time span and the
        /// statistics, keeps only level 0 of the aggregate list, and appends seven fresh summary
        /// levels for WriteValue to feed. Min starts at Double.MaxValue and Max at Double.MinValue,
        /// so the first valid sample replaces both. Level 0 is edited in place, so
        /// _Data._Aggr._List must already hold at least one entry.
        /// </summary>
        public void SetLoggingMode()
        {
            this.isLogging = true;
            // The encoder is captured now and passed to the per-file summaries, so
            // _Data._ValueType must be set before this call.
            this.writeAction = GetWriteAction();
            this.sumCount = 0;
            this.sumValue = 0;
            // グラフ表示時には基本1個有ればいいのでレベル1以降のデータは削除
            if (this._Data._Aggr._List.Count > 1)
                this._Data._Aggr._List.RemoveRange(1, this._Data._Aggr._List.Count - 1);

            // A placeholder Y range of -1 to 1, kept until the first valid sample sets a range
            // around itself.
            this._Value._Lower = -1;
            this._Value._Upper = 1;

            this._Value._Statistic._Min = Double.MaxValue;
            this._Value._Statistic._Max = Double.MinValue;
            this._Value._Statistic._MinIndex = 0;
            this._Value._Statistic._MaxIndex = 0;

            this._Time._Start = 0;
            this._Time._Stop = 0;

            this._Time._Start_100ps_999999900ps = 0;
            this._Time._Stop_100ps_999999900ps = 0;

            this._Data._Count = 0;

            // 長時間対策としてレベル1を最大にする
            this._Data._Aggr._List[0]._ElementCount = 0;
            // Level 0 is one value per element, sized by the value type.
            this._Data._Aggr._List[0]._ElementLength = this._Data._ValueLength;
            // Level 0 keeps every sample, so each of its elements stands for one sample.
            this._Data._Aggr._List[0]._Unit = 1;

            // 長時間対策としてレベル8以降になればデータ削除
            this._Data._Aggr._MaxLevel = 8;

            // Level i gets Unit 8^i, so level 1 groups 8 samples and level 7 groups 2097152.
            // Per-file channels give each level its own file next to ChannelDataFile and write it
            // with the type's encoder. Shared-file channels use a name under ChannelDataRoot and
            // no encoder, so their groups go to ChannelSameIO.
            this.aggregateSummarys.Clear();
            for (int i = 1; i < 8; i++)
            {
                if (this._Data._Direct._DataChannelType == TimeSeriesConstant.ChannelTypeEachFile)
                {
                    aggregateSummarys.Add(new AggregateSummary(i, this.ChannelDataFile, this.writeAction));
                    // Per-file summaries are written with the value type, three values per element.
                    aggregateSummarys[aggregateSummarys.Count - 1].AggrData._ElementLength = this._Data._ValueLength * 3;
                }
                else
                    aggregateSummarys.Add(new AggregateSummary(i, this.ChannelDataRoot));
            }

            // The summaries' AggrData objects are added as references, so the element counts that
            // AggregateSummary updates appear directly in _Data._Aggr._List at indexes 1 to 7.
            for (int i = 0; i < aggregateSummarys.Count; i++)
            {
                this._Data._Aggr._List.Add(aggregateSummarys[i].AggrData);
            }
        }

        /// <summary>
        /// Performs the same reset as SetLoggingMode for the counts and the aggregate levels. It
        /// leaves the Y range, the statistics and the time span untouched, fixes level 0 at 8 bytes
        /// per element, and always builds the seven levels with the ChannelDataRoot constructor,
        /// which has no encoder.
        /// </summary>
        public void InitializeAggregate()
        {
            this.isLogging = true;
            this.writeAction = GetWriteAction();
            this.sumCount = 0;
            this.sumValue = 0;
            // グラフ表示時には基本1個有ればいいのでレベル1以降のデータは削除
            if (this._Data._Aggr._List.Count > 1)
                this._Data._Aggr._List.RemoveRange(1, this._Data._Aggr._List.Count - 1);

            this._Data._Count = 0;

            // 長時間対策としてレベル1を最大にする
            this._Data._Aggr._List[0]._ElementCount = 0;
            // The level 0 element size is a fixed 8 bytes here, while SetLoggingMode uses
            // _Data._ValueLength instead.
            this._Data._Aggr._List[0]._ElementLength = 8;
            this._Data._Aggr._List[0]._Unit = 1;

            // 長時間対策としてレベル8以降になればデータ削除
            this._Data._Aggr._MaxLevel = 8;

            this.aggregateSummarys.Clear();
            for (int i = 1; i < 8; i++)
            {
                    aggregateSummarys.Add(new AggregateSummary(i, this.ChannelDataRoot));
            }

            for (int i = 0; i < aggregateSummarys.Count; i++)
            {
                this._Data._Aggr._List.Add(aggregateSummarys[i].AggrData);
            }
        }

        /// <summary>
        /// Returns the file that holds a level's data. While logging, levels 1 to 7 map to
        /// aggregateSummarys[level-1], so level 2 gives the Unit 64 summary. Level 0, or any level
        /// when not logging, maps to the channel data file, joined to ChannelDataRoot for the
        /// shared-file layout.
        /// </summary>
        public string GetLevelFileName(int level)
        {
            if (this.isLogging && level != 0)
            {
                return aggregateSummarys[level - 1].FileName;
            }
            else
            {
                if (this._Data._Direct._DataChannelType == TimeSeriesConstant.ChannelTypeSameFile)
                    return Path.Combine(this.ChannelDataRoot, this.ChannelDataFile);
                else
                    return this.ChannelDataFile;
            }
        }

        /// <summary>
        /// Opens ChannelDataFile for appending on per-file channels. Any writer left from an
        /// earlier open is closed first, so only one stream is held. Returns false only if opening
        /// throws; shared-file channels do nothing here and return true.
        /// </summary>
        public bool WriteOpen()
        {
            try
            {
                if (_Data._Direct._DataChannelType == TimeSeriesConstant.ChannelTypeEachFile)
                {
                    if (writeCHFile != null)
                    {
                        writeCHFile.Close();
                        writeCHFile = null;
                    }
                    // FileMode.Append creates the file if it is missing and writes at its end, so
                    // an existing channel file keeps its earlier samples. FileShare.Read lets
                    // ReadChache open the file while logging continues.
                    writeCHFile = new BinaryWriter(new FileStream(this.ChannelDataFile, FileMode.Append, FileAccess.Write, FileShare.Read));
                }
            }
            catch (Exception ex)
            {
                DebugPrint.Trace("WriteOpen Error [{0}]", ex.Message);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Waits for the pending summary task, then closes the writer, so no summary work is still
        /// running when the channel file is released. Only per-file channels do anything here, and
        /// errors are traced and not passed on.
        /// </summary>
        public void WriteClose()
        {
            try
            {
                if (_Data._Direct._DataChannelType == TimeSeriesConstant.ChannelTypeEachFile)
                {
                    if (this.summarysTask != null)
                    {
                        this.summarysTask.Wait();
                        this.summarysTask = null;
                    }
                    if (writeCHFile != null)
                    {
                        writeCHFile.Close();
                        writeCHFile = null;
                    }
                }
            }
            catch (Exception ex)
            {
                DebugPrint.Trace("WriteClose Error [{0}]", ex.Message);
            }
        }



        /// <summary>
        /// Appends one sample while logging. For a valid value it updates the Y range, the running
        /// average, and the min and max together with their indexes. It then stores the sample, two
        /// values for ENVELOPE, in the channel file or through ChannelSameIO, and hands a
        /// first/min/max triple to every summary level on a background task. Special values are
        /// stored but do not touch the statistics. Errors are traced, and the method still returns
        /// true.
        /// </summary>
        public bool WriteValue(double value)
        {
            this.LoggingValue = value;

            // Each call gets a new array, so the background task keeps its own copy while the next
            // sample is prepared. Summary levels take the group's first value from values[0] and
            // widen their min and max with values[1] and values[2].
            double[] values = new double[3];
        
            try
            {
                // A write can change the data behind the cache, so the cached block is dropped; -1
                // matches no block that an index of 0 or more can produce.
                this.cacheBlock = -1;
                if (this._Data._Direct._DataMode == "ENVELOPE")
                {
                    // The envelope pair is formed from the value and 0.8 times it, ordered so that
                    // min <= max. 10 gives min 8 and max 10, and -10 gives min -10 and max -8.
                    double opposite = value * 0.8;
                    values[0] = value;
                    values[1] = Math.Min(value, opposite);
                    values[2] = Math.Max(value, opposite);
                    if (this.IsValidate(value))
                    {
                        // The first valid sample of a recording seeds low and high and sets the
                        // range one unit beyond each envelope value: min 8 and max 10 give a range
                        // of 7 to 11.
                        if (_Data._Count == 0)
                        {
                            this._Value._Lower = values[1] - 1;
                            this._Value._Upper = values[2] + 1;
                            this.lowValue = values[1];
                            this.highValue = values[2];
                        }
                        else
                        {
                            if (values[1] < this.lowValue)
                                this.lowValue = values[1];
                            if (values[2] > this.highValue)
                                this.highValue = values[2];

                            // A degenerate range falls back to one unit around the current sample.
                            // Degenerate means still unset, inverted, or narrower than 1e-18.
                            // Otherwise 10 percent of the span pads each side, so low 0 and high
                            // 50 give padding 5 and a range of -5 to 55.
                            if (lowValue == Double.MaxValue || highValue == Double.MinValue || highValue <= lowValue || (highValue - lowValue < 0.000000000000000001))
                            {
                                this._Value._Lower = values[1] - 1;
                                this._Value._Upper = values[2] + 1;
                            }
                            else
                            {
                                double range = Math.Abs(this.highValue - this.lowValue) * 0.1;
                                this._Value._Lower = lowValue - range;
                                this._Value._Upper = highValue + range;
                            }
                        }

                        // Both envelope values count toward the average, so sumCount grows by two
                        // for each valid envelope sample.
                        this.sumValue += values[1];
                        this.sumCount++;
                        this.sumValue += values[2];
                        this.sumCount++;
                        this._Value._Statistic._Avg = this.sumValue / this.sumCount;

                        if (values[1] < this._Value._Statistic._Min)
                        {
                            this._Value._Statistic._Min = values[1];
                            // The index stored is _Data._Count as it stands on entry, before the
                            // per-file branch below adds one, so it is the new sample's zero-based
                            // position there.
                            this._Value._Statistic._MinIndex = _Data._Count;
                        }
                        if (values[2] > this._Value._Statistic._Max)
                        {
                            this._Value._Statistic._Max = values[2];
                            this._Value._Statistic._MaxIndex = _Data._Count;
                        }
                    }
                }
                else
                {
                    // Non-envelope samples use the same value as first, min and max, so the
                    // summaries still receive a full triple.
                    values[0] = values[1] = values[2] = value;
                    if (this.IsValidate(value))
                    {
                        if (_Data._Count == 0)
                        {
                            this._Value._Lower = value - 1;
                            this._Value._Upper = value + 1;
                            this.lowValue = value;
                            this.highValue = value;
                        }
                        else
                        {
                            if (value < this.lowValue)
                                this.lowValue = value;
                            if (value > this.highValue)
                                this.highValue = value;

                            // Same range rule as the envelope branch, with the single value as
                            // both ends of the fallback, so 3 gives a range of 2 to 4.
                            if (lowValue == Double.MaxValue || highValue == Double.MinValue || highValue <= lowValue || (highValue - lowValue < 0.000000000000000001))
                            {
                                this._Value._Lower = value - 1;
                                this._Value._Upper = value + 1;
                            }
                            else
                            {
                                double range = Math.Abs(this.highValue - this.lowValue) * 0.1;
                                this._Value._Lower = lowValue - range;
                                this._Value._Upper = highValue + range;
                            }
                        }

                        this.sumValue += value;
                        this.sumCount++;
                        this._Value._Statistic._Avg = this.sumValue / this.sumCount;

                        if (value < this._Value._Statistic._Min)
                        {
                            this._Value._Statistic._Min = value;
                            this._Value._Statistic._MinIndex = _Data._Count;
                        }
                        if (value > this._Value._Statistic._Max)
                        {
                            this._Value._Statistic._Max = value;
                            this._Value._Statistic._MaxIndex = _Data._Count;
                        }
                    }
                }

                // Per-file channels write through writeCHFile and keep the sample count
                // themselves, adding one to _Data._Count and one to the level 0 element count on
                // every call. The shared-file branch changes neither count here.
                if (_Data._Direct._DataChannelType == TimeSeriesConstant.ChannelTypeEachFile)
                {
                    // The encoder is looked up again on every write, so it follows any change of
                    // _Data._ValueType.
                    writeAction = GetWriteAction();

                    if (this._Data._Direct._DataMode == "ENVELOPE")
                    {
                        // Max goes first and min second, the order that GetValue_Envelope_Max and
                        // GetValue_Envelope_Min read back.
                        writeAction.Invoke(writeCHFile, values[2]);
                        writeAction.Invoke(writeCHFile, values[1]);
                    }
                    else
                    {
                        writeAction.Invoke(writeCHFile, value);
                    }

                    // Flushing after each sample pushes the bytes out to the file, so ReadChache,
                    // which opens the file on its own, can see them.
                    writeCHFile.Flush();

                    this._Data._Count++;
                    this._Data._Aggr._List[0]._ElementCount++;
                }
                else
                {
                    if (this._Data._Direct._DataMode == "ENVELOPE")
                    {
                        ChannelSameIO.WriteCHValue(this, values[2], 0);
                        // The first value is passed with offset 0 and the second with offset
                        // _ValueLength, the width of one value.
                        ChannelSameIO.WriteCHValue(this, values[1], this._Data._ValueLength);
                    }
                    else
                    {
                        ChannelSameIO.WriteCHValue(this, value, 0);
                    }
                }

                // Waiting for the previous task keeps the summaries in sample order, because each
                // AggregateSummary holds running counters that two tasks would otherwise change
                // together.
                if (summarysTask != null)
                    summarysTask.Wait();

                // Summaries are updated on a pool thread, so the caller does not wait for the
                // level files to be written.
                summarysTask = Task.Factory.StartNew(() =>
                {
                    for (int i = 0; i < aggregateSummarys.Count; i++)
                    {
                        aggregateSummarys[i].WriteValue(this, values);
                    }
                });
            }
            catch (Exception ex)
            {
                DebugPrint.Trace("WriteValue Error [{0}]", ex.Message);
            }
            return true;
        }

        /// <summary>
        /// Finalizes the aggregate layout after logging. Levels whose element count is zero are
        /// removed. For per-file channels, each non-empty summary is flushed, copied onto the end
        /// of the channel file and deleted, and each level's _Position becomes the byte offset
        /// where the previous level ends; for shared-file channels every position becomes 0.
        /// Returns false if any step throws.
        /// </summary>
        public bool SetAggrSummary()
        {
            try
            {
                while (true)
                {
                    // Removes every empty level, one at a time, wherever it sits in the list;
                    // level 0 is removed too if it counted no sample.
                    int index = this._Data._Aggr._List.FindIndex(x => x._ElementCount == 0);
                    if (index < 0)
                        break;
                    this._Data._Aggr._List.RemoveAt(index);
                }
                // _MaxLevel becomes the number of levels that remain, replacing the 8 set when
                // logging started.
                this._Data._Aggr._MaxLevel = this._Data._Aggr._List.Count;
                if (_Data._Direct._DataChannelType == TimeSeriesConstant.ChannelTypeEachFile)
                {
                    using (BinaryWriter w = new BinaryWriter(new FileStream(this.ChannelDataFile, FileMode.Append, FileAccess.Write, FileShare.Read)))
                    {
                        // Summaries are appended in level order, and the loop stops at the first
                        // level with no elements. A level with a larger Unit closes groups less
                        // often, so every level after an empty one is empty as well.
                        for (int i = 0; i < aggregateSummarys.Count; i++)
                        {
                            AggregateSummary summary = aggregateSummarys[i];
                            if (summary.AggrData._ElementCount == 0)
                                break;
                            // WriteFlush may write the last, partly filled group and count it, so
                            // the positions computed below include that element.
                            summary.WriteFlush();
                            using (BinaryReader r = new BinaryReader(new FileStream(summary.FileName, FileMode.Open, FileAccess.Read)))
                            {
                                while (true)
                                {
                                    // Copies in chunks of 1 << 16 = 65536 bytes. ReadBytes returns
                                    // fewer bytes only at the end of the stream, so a short chunk
                                    // ends the copy.
                                    byte[] b = r.ReadBytes(1 << 16);
                                    if (b.Length == 0)
                                        break;

                                    w.Write(b);
                                    if (b.Length < (1 << 16))
                                    {
                                        break;
                                    }
                                }
                            }
                            try
                            {
                                // A failed delete is traced and does not stop the merge, because
                                // the file's bytes are already copied.
                                File.Delete(summary.FileName);
                            }
                            catch (Exception)
                            {
                                DebugPrint.Trace("File Delete Error [{0}]", summary.FileName);
                            }
                            w.Flush();
                        }
                    }
                    // Positions are byte offsets inside the merged channel file: level 0 starts at
                    // 0 and each level starts where the previous one ends. For DOUBLE data, 100
                    // level 0 elements of 8 bytes put level 1 at 800, and 12 level 1 elements of
                    // 24 bytes put level 2 at 1088.
                    this._Data._Aggr._List[0]._Position = 0;
                    for (int i = 1; i < this._Data._Aggr._List.Count; i++)
                    {
                        this._Data._Aggr._List[i]._Position = this._Data._Aggr._List[i - 1]._Position + this._Data._Aggr._List[i - 1]._ElementCount * this._Data._Aggr._List[i - 1]._ElementLength;
                    }
                }
                else if (_Data._Direct._DataChannelType == TimeSeriesConstant.ChannelTypeSameFile)
                {
                    // In the shared-file layout every position is reset to 0, and GetLevelFileName
                    // gives each level a file of its own.
                    for (int i = 0; i < this._Data._Aggr._List.Count; i++)
                    {
                        this._Data._Aggr._List[i]._Position = 0;
                    }
                }
            }
            catch (Exception ex)
            {
                DebugPrint.Trace("SetAggrSummary Error [{0}]", ex.Message);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Maps a DateTime to a sample index counted from _Time._Start, and reads both _Start and
        /// _Stop as tick counts. A date before the start gives 0 and one after the stop gives the
        /// last index, both with outside set. Otherwise validate tells whether the date falls
        /// exactly on a sample.
        /// </summary>
        public long GetValidateDateIndex(DateTime date, out bool validate, out bool outside)
        {
            DateTime start = new DateTime(this._Time._Start);
            validate = false;
            outside = false;
            if (date < start)
            {
                outside = true;
                return 0;
            }
            if (date > new DateTime(this._Time._Stop))
            {
                outside = true;
                return this._Data._Count - 1;
            }
            TimeSpan checkTime = (date - start);
            // The interval is converted to whole units of 100 ps, as ticks are too coarse for
            // steps under 100 ns. For example, 0.5 s gives 5000000000.
            long span = (long)Math.Round(this._Time._Interval._Interval * 10000000 * 1000);
            // Ticks times 1000 gives the same 100 ps unit as span. 1.5 s after start with a 0.5 s
            // interval is 15000000000 units, an exact multiple of 5000000000, so validate is true
            // and the index is 3.
            if (checkTime.Ticks * 1000 % span == 0)
                validate = true;
      
            // Integer division floors the positive quotient, so a date between two samples gives
            // the earlier one.
            return checkTime.Ticks * 1000 / span;
        }

        /// <summary>
        /// Maps a time in seconds to a sample index by rounding time over the interval, adding
        /// _Trigger._Start when the channel has a start trigger and isRelativeZeroPosTrig asks for
        /// trigger-relative time. An index below 0 gives 0 and one at or past _Data._Count gives
        /// the last index, both with outside set. For example, 0.3 with interval 0.1 divides to
        /// 2.9999999999999996 and rounds to 3, or to 103 with a trigger start of 100.
        /// </summary>
        public long GetValidateTimeIndex(double time, out bool validate, out bool outside, bool isRelativeZeroPosTrig)
        {
            validate = false;
            outside = false;

            long check = 0;
            // The non-short-circuit & evaluates both bool operands and has the same truth table as
            // &&.
            if (this._Time._Trigger._IsStart & isRelativeZeroPosTrig)
            {
                check = (long)Math.Round(time / this._Time._Interval._Interval);
                check += this._Time._Trigger._Start;
            }
            else
            {
                check = (long)Math.Round(time / this._Time._Interval._Interval);
            }

            if (check < 0)
            {
                outside = true;
                return 0;
            }
            if (check >= this._Data._Count)
            {
                outside = true;
                return this._Data._Count - 1;
            }
            long span = 1;
            // validate checks whether the time is a whole multiple of the interval. The check uses
            // 100 ps units when the interval is below 100 ns and 100 ns ticks otherwise; interval
            // 0.5 gives span 5000000, and time 1.5 gives 15000000 ticks, so validate is true. In
            // the 100 ps branch the tiny addend lifts a product that lands just under a whole
            // number, such as 499.99999999999994, above it before truncation.
            if (this._Time._Interval._Interval < 0.0000001)
            {
                span = (long)(this._Time._Interval._Interval * 10000000 * 1000 + 0.00000000005);
                if (((long)Math.Round(time * 10000000 * 1000)) % span == 0)
                    validate = true;
            }
            else
            {
                span = (long)(this._Time._Interval._Interval * 10000000);
                if (((long)Math.Round(time * 10000000)) % span == 0)
                    validate = true;
            }
            return check;
        }

        /// <summary>
        /// Maps an OLE Automation date to a sample index by flooring the elapsed milliseconds over
        /// the interval in milliseconds, so 250 ms after start with a 0.01 s interval gives 25. NaN
        /// gives -1, a date before the start gives 0 and one after the stop gives the last index.
        /// _Start goes through DateTime.FromBinary and _Stop through the tick constructor, which
        /// agree for a plain tick count.
        /// </summary>
        public long DateTime2Index(double value)
        {
            if (Double.IsNaN(value))
                return -1;

            DateTime dt = DateTime.FromOADate(value);
            DateTime st = DateTime.FromBinary(this._Time._Start);
            if (dt < st)
            {
                return 0;
            }
            if (dt > new DateTime(this._Time._Stop))
            {
                return this._Data._Count - 1;
            }

            return (long)((dt - st).TotalMilliseconds / (this._Time._Interval._Interval * 1000));
        }

        /// <summary>
        /// プロットのGlobalSelect要 (仕様=DateTime)
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public long DateTime2Index(long value)
        {
            // Same mapping for a binary-encoded DateTime, counted in ticks. 2.5 s (25000000 ticks)
            // after start with a 0.5 s interval gives 25000000 / 5000000 = 5.
            DateTime dt = DateTime.FromBinary(value);
            DateTime st = DateTime.FromBinary(this._Time._Start);
            if (dt < st)
            {
                return 0;
            }
            if (dt > new DateTime(this._Time._Stop))
            {
                return this._Data._Count - 1;
            }

            return (long)((dt - st).Ticks / (this._Time._Interval._Interval * 10000000));
        }

        /// <summary>
        /// Time2Index
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public long Time2Index(double value, bool isRelativeZeroPosTrig)
        {
            // Rounds seconds over the interval to the nearest index, shifted by the trigger start
            // when isRelativeZeroPosTrig applies; NaN gives -1. Unlike GetValidateTimeIndex, the
            // result is not clamped, so it can be negative or past the last sample.
            if (Double.IsNaN(value))
                return -1;

            if (this._Time._Trigger._IsStart & isRelativeZeroPosTrig)
            {
                return ((long)Math.Round(value / this._Time._Interval._Interval)) + this._Time._Trigger._Start;
            }
            else
            {
                return ((long)Math.Round(value / this._Time._Interval._Interval));
            }
        }

        /// <summary>
        /// Time2Index
        /// </summary>
        /// <returns></returns>
        public long Time2Index(long value_Time, long value_Time_100ps_999999900ps, bool isRelativeZeroPosTrig)
        {
            long index = 0;
            // Adds two fractions of the interval: ticks (100 ns units) over interval*1e7, and 100
            // ps units over interval*1e10. With a 1 µs interval, 5 ticks and 3000 units give 5/10
            // + 3000/10000 = 0.8, which rounds to index 1.
            index = (long)Math.Round((value_Time / (this._Time._Interval._Interval * 10000000)) + (value_Time_100ps_999999900ps / (this._Time._Interval._Interval * 10000000000)));

            if (this._Time._Trigger._IsStart & isRelativeZeroPosTrig)
            {
                index = index + this._Time._Trigger._Start;
            }
            return index;
        }

        public double Index2DateTime(long index)
        {
            // Adds index*interval, converted to whole ticks, to the start tick count. With a 0.5 s
            // interval, index 3 adds 15000000 ticks, and the result is returned as an OLE
            // Automation date.
            DateTime dt = new DateTime(this._Time._Start);
            DateTime ct = dt + new TimeSpan((long)Math.Round(index * 10000000.0 * this._Time._Interval._Interval));

            return ct.ToOADate();
        }

        public double Index2Time(long index, bool isRelativeZeroPosTrig)
        {
            // Inverse of Time2Index(double): with the trigger applied, index 103 with trigger
            // start 100 and interval 0.1 gives about 0.3 s.
            if (this._Time._Trigger._IsStart & isRelativeZeroPosTrig)
            {
                return ((index - this._Time._Trigger._Start) * this._Time._Interval._Interval);
            }
            else
            {
                return index * this._Time._Interval._Interval;
            }
        }

        public double Interval()
        {
            return this._Time._Interval._Interval;
        }

        public bool IsValidate(double value)
        {
            // A value is invalid only when its invariant "G" text is a key of SpecialPlotValues.
            // Every other value counts as valid, NaN included, unless "NaN" is one of the keys.
            if (SpecialPlotValues.ContainsKey(value.ToString("G", System.Globalization.CultureInfo.InvariantCulture)))
            {
                return false;
            }
            return true;
        }

        #region 分析
        /// <summary>
        /// 検索 最大/最小
        /// </summary>
        /// <param name="analysisConditionType"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        public long GetMinMaxPos(AnalysisConditionType analysisConditionType, long start, long end)
        {
            // Returns the index of the smallest or largest valid sample in [start, end], scanning
            // each index; ties keep the first. Area plot types go to the envelope variant. Returns
            // -1 when no valid sample is found or for a condition type other than the four handled
            // here, and LocalMinimum and LocalMaximum take the same whole-range scan as the plain
            // minimum and maximum.
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return GetMinMaxPos_Envelope_MaxMin(analysisConditionType, start, end);
            }
            else
            {
                // Reversed bounds are swapped, so callers may pass them in either order. The
                // bounds are not clamped here, so indexes past the end read GetValue's repeated
                // last sample.
                if (start > end)
                {
                    long _start = start;
                    start = end;
                    end = _start;
                }

                long result = -1;
                switch (analysisConditionType)
                {
                    case AnalysisConditionType.Mimimum:
                        // Starting at double.MaxValue with a strict < keeps the earliest of equal
                        // minimums: for values 5, 2, 2 the second position wins.
                        double min = double.MaxValue;
                        for (long pos = start; pos <= end; pos++)
                        {
                            double value = GetValue(pos);
                            if (IsValidate(value))
                            {
                                if (value < min)
                                {
                                    min = value;
                                    result = pos;
                                }
                            }
                        }
                        break;
                    case AnalysisConditionType.Maximum:
                        double max = double.MinValue;
                        for (long pos = start; pos <= end; pos++)
                        {
                            double value = GetValue(pos);
                            if (IsValidate(value))
                            {
                                if (value > max)
                                {
                                    max = value;
                                    result = pos;
                                }
                            }
                        }
                        break;
                    case AnalysisConditionType.LocalMinimum:
                        double minLocal = double.MaxValue;
                        for (long pos = start; pos <= end; pos++)
                        {
                            double value = GetValue(pos);
                            if (IsValidate(value))
                            {
                                if (value < minLocal)
                                {
                                    minLocal = value;
                                    result = pos;
                                }
                            }
                        }
                        break;
                    case AnalysisConditionType.LocalMaximum:
                        double maxLocal = double.MinValue;
                        for (long pos = start; pos <= end; pos++)
                        {
                            double value = GetValue(pos);
                            if (IsValidate(value))
                            {
                                if (value > maxLocal)
                                {
                                    maxLocal = value;
                                    result = pos;
                                }
                            }
                        }
                        break;
                }

                return result;
            }
        }

        /// <summary>
        /// 検索 最大/最小
        /// </summary>
        /// <param name="analysisConditionType"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        public long GetMinMaxPos_Envelope_MaxMin(AnalysisConditionType analysisConditionType, long start, long end)
        {
            // Runs the same search over envelope elements. The minimum uses each element's min
            // value and the maximum its max value, and the returned index is the element index,
            // not the index of the stored value.
            if (start > end)
            {
                long _start = start;
                start = end;
                end = _start;
            }

            long result = -1;
            switch (analysisConditionType)
            {
                case AnalysisConditionType.Mimimum:
                    double min = double.MaxValue;
                    for (long pos = start; pos <= end; pos++)
                    {
                        double value = GetValue_Envelope_Min(pos);
                        if (IsValidate(value))
                        {
                            if (value < min)
                            {
                                min = value;
                                result = pos;
                            }
                        }
                    }
                    break;
                case AnalysisConditionType.Maximum:
                    double max = double.MinValue;
                    for (long pos = start; pos <= end; pos++)
                    {
                        double value = GetValue_Envelope_Max(pos);
                        if (IsValidate(value))
                        {
                            if (value > max)
                            {
                                max = value;
                                result = pos;
                            }
                        }
                    }
                    break;
                case AnalysisConditionType.LocalMinimum:
                    double minLocal = double.MaxValue;
                    for (long pos = start; pos <= end; pos++)
                    {
                        double value = GetValue_Envelope_Min(pos);
                        if (IsValidate(value))
                        {
                            if (value < minLocal)
                            {
                                minLocal = value;
                                result = pos;
                            }
                        }
                    }
                    break;
                case AnalysisConditionType.LocalMaximum:
                    double maxLocal = double.MinValue;
                    for (long pos = start; pos <= end; pos++)
                    {
                        double value = GetValue_Envelope_Max(pos);
                        if (IsValidate(value))
                        {
                            if (value > maxLocal)
                            {
                                maxLocal = value;
                                result = pos;
                            }
                        }
                    }
                    break;
            }

            return result;
        }

        /// <summary>
        /// 極大/極小 検索
        /// </summary>
        /// <param name="analysisConditionType"></param>
        /// <param name="mode">1.加算 -1.減算</param>
        /// <param name="pos"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        public long GetVeryMinMaxPos(AnalysisConditionType analysisConditionType, int mode, long pos, long start, long end)
        {
            // Walks from pos toward end when mode > 0, otherwise toward start, and returns the
            // first index whose sample is a local peak or valley against its neighbours. A peak
            // needs before < target and after <= target, so the first sample of a flat top counts;
            // a valley mirrors this. Only LocalMinimum and LocalMaximum are searched, and any
            // other type, or no match, returns -1.
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return GetVeryMinMaxPos_Envelope_MaxMin(analysisConditionType, mode, pos, start, end);
            }
            else
            {
                // 引数処理
                if (start > end)
                {
                    long _start = start;
                    start = end;
                    end = _start;
                }

                // The bounds are pulled in to 1 and _Data._Count-2 so that every checked index has
                // a neighbour on each side, and pos is then clamped into that range. With 10
                // samples, the search covers indexes 1 to 8.
                if (start <= 0)
                {
                    start = 1;
                }
                if (end >= this._Data._Count - 1)
                {
                    end = this._Data._Count - 2;
                }

                if (pos < start)
                    pos = start;
                else if (pos > end)
                    pos = end;

                long result = -1;
                if (analysisConditionType == AnalysisConditionType.LocalMinimum || analysisConditionType == AnalysisConditionType.LocalMaximum)
                {
                    double befor, target, after;
                    if (mode > 0)
                    {
                        for (long p = pos; p <= end; p++)
                        {
                            befor = GetValue(p - 1);
                            if (IsValidate(befor))
                            {
                                target = GetValue(p);
                                if (IsValidate(target))
                                {
                                    after = GetValue(p + 1);
                                    // When the next sample is special, index p+1 is skipped as
                                    // well, because that sample would be the target there and fail
                                    // IsValidate anyway.
                                    if (!IsValidate(after))
                                    {
                                        p = p + 1;
                                        continue;
                                    }
                                    if (analysisConditionType == AnalysisConditionType.LocalMaximum)
                                    {
                                        // Values 1, 3, 3 at p-1, p and p+1 make p a peak, because
                                        // after may equal target. Values 3, 3, 1 do not, because
                                        // before must be strictly lower.
                                        if (befor < target && after <= target)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        if (befor > target && after >= target)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                    else
                    {
                        // Searching downward returns the nearest qualifying index at or below pos.
                        for (long p = pos; p >= start; p--)
                        {
                            befor = GetValue(p - 1);
                            if (IsValidate(befor))
                            {
                                target = GetValue(p);
                                if (IsValidate(target))
                                {
                                    after = GetValue(p + 1);
                                    if (!IsValidate(after))
                                    {
                                        p = p - 1;
                                        continue;
                                    }
                                    if (analysisConditionType == AnalysisConditionType.LocalMaximum)
                                    {
                                        if (befor < target && after <= target)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        if (befor > target && after >= target)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
                return result;
            }
        }

        /// <summary>
        /// 極大/極小 検索
        /// </summary>
        /// <param name="analysisConditionType"></param>
        /// <param name="mode">1.加算 -1.減算</param>
        /// <param name="pos"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        public long GetVeryMinMaxPos_Envelope_MaxMin(AnalysisConditionType analysisConditionType, int mode, long pos, long start, long end)
        {
            // 引数処理
            if (start > end)
            {
                long _start = start;
                start = end;
                end = _start;
            }

            if (start <= 0)
            {
                start = 1;
            }
            if (end >= this._Data._Count - 1)
            {
                end = this._Data._Count - 2;
            }

            if (pos < start)
                pos = start;
            else if (pos > end)
                pos = end;

            // Peaks are searched on the envelope max values and valleys on the min values; the
            // indexes are element indexes.
            long result = -1;
            double befor, target, after;
            if (analysisConditionType == AnalysisConditionType.LocalMaximum)
            {
                if (mode > 0)
                {
                    for (long p = pos; p <= end; p++)
                    {
                        befor = GetValue_Envelope_Max(p - 1);
                        if (IsValidate(befor))
                        {
                            target = GetValue_Envelope_Max(p);
                            if (IsValidate(target))
                            {
                                after = GetValue_Envelope_Max(p + 1);
                                if (!IsValidate(after))
                                {
                                    p = p + 1;
                                    continue;
                                }
                                if (befor < target && after <= target)
                                {
                                    result = p;
                                    break;
                                }
                            }
                        }
                    }
                }
                else
                {
                    for (long p = pos; p >= start; p--)
                    {
                        befor = GetValue_Envelope_Max(p - 1);
                        if (IsValidate(befor))
                        {
                            target = GetValue_Envelope_Max(p);
                            if (IsValidate(target))
                            {
                                after = GetValue_Envelope_Max(p + 1);
                                if (!IsValidate(after))
                                {
                                    p = p - 1;
                                    continue;
                                }
                                if (befor < target && after <= target)
                                {
                                    result = p;
                                    break;
                                }
                            }
                        }
                    }
                }
            }
            else if (analysisConditionType == AnalysisConditionType.LocalMinimum)
            {
                if (mode > 0)
                {
                    for (long p = pos; p <= end; p++)
                    {
                        befor = GetValue_Envelope_Min(p - 1);
                        if (IsValidate(befor))
                        {
                            target = GetValue_Envelope_Min(p);
                            if (IsValidate(target))
                            {
                                after = GetValue_Envelope_Min(p + 1);
                                if (!IsValidate(after))
                                {
                                    p = p + 1;
                                    continue;
                                }

                                if (befor > target && after >= target)
                                {
                                    result = p;
                                    break;
                                }
                            }
                        }
                    }
                }
                else
                {
                    for (long p = pos; p >= start; p--)
                    {
                        befor = GetValue_Envelope_Min(p - 1);
                        if (IsValidate(befor))
                        {
                            target = GetValue_Envelope_Min(p);
                            if (IsValidate(target))
                            {
                                after = GetValue_Envelope_Min(p + 1);
                                if (!IsValidate(after))
                                {
                                    p = p - 1;
                                    continue;
                                }
                                if (befor > target && after >= target)
                                {
                                    result = p;
                                    break;
                                }
                            }
                        }
                    }
                }
            }
           
            return result;
        }

        /// <summary>
        /// レベル線 検索
        /// </summary>
        /// <param name="slopUpDown"></param>
        /// <param name="mode"></param>
        /// <param name="pos"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="level"></param>
        /// <returns></returns>
        public long GetLevelPos(SlopUpDown slopUpDown, int mode, long pos, long start, long end, double level)
        {
            // Finds the first crossing of level between consecutive valid samples, starting at pos
            // and moving up or down. An Up crossing needs before < level <= target and a Down
            // crossing before > level >= target, and the index returned is the later sample of the
            // pair. Level 5 with samples 4 and 6 at indexes 9 and 10 gives 10. Returns -1 if no
            // crossing is found.
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return GetLevelPos_Envelope_MaxMin(slopUpDown, mode, pos, start, end, level);
            }
            else
            {
                // 引数処理
                if (start > end)
                {
                    long _start = start;
                    start = end;
                    end = _start;
                }
                if (start <= 0)
                {
                    start = 1;
                }
                if (end >= this._Data._Count - 1)
                {
                    end = this._Data._Count - 2;
                }

                if (pos < start)
                    pos = start;
                else if (pos > end)
                    pos = end;


                long result = -1;
                double befor, target;
                if (mode > 0)
                {
                    for (long p = pos; p <= end; p++)
                    {
                        befor = GetValue(p - 1);
                        if (IsValidate(befor))
                        {
                            target = GetValue(p);
                            if (IsValidate(target))
                            {
                                // Equal consecutive samples cannot cross the level, so the pair is
                                // skipped before the tests.
                                if (Math.Abs(target - befor) <= 0)
                                    continue;

                                if (slopUpDown == SlopUpDown.Up)
                                {
                                    if (befor < level && target >= level)
                                    {
                                        result = p;
                                        break;
                                    }
                                }
                                else
                                {
                                    if (befor > level && target <= level)
                                    {
                                        result = p;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    // Going down, the target is read before its predecessor, but the crossing test
                    // is the same, so the result is still the later index of the pair.
                    for (long p = pos; p >= start; p--)
                    {
                        target = GetValue(p);
                        if (IsValidate(target))
                        {
                            befor = GetValue(p - 1);
                            if (IsValidate(befor))
                            {
                                if (Math.Abs(target - befor) <= 0)
                                    continue;

                                if (slopUpDown == SlopUpDown.Up)
                                {
                                    if (befor < level && target >= level)
                                    {
                                        result = p;
                                        break;
                                    }
                                }
                                else
                                {
                                    if (befor > level && target <= level)
                                    {
                                        result = p;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
                return result;
            }
        }

        /// <summary>
        /// レベル線 検索
        /// </summary>
        /// <param name="slopUpDown"></param>
        /// <param name="mode"></param>
        /// <param name="pos"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="level"></param>
        /// <returns></returns>
        public long GetLevelPos_Envelope_MaxMin(SlopUpDown slopUpDown, int mode, long pos, long start, long end, double level)
        {
            // 引数処理
            if (start > end)
            {
                long _start = start;
                start = end;
                end = _start;
            }
            if (start <= 0)
            {
                start = 1;
            }
            if (end >= this._Data._Count - 1)
            {
                end = this._Data._Count - 2;
            }

            if (pos < start)
                pos = start;
            else if (pos > end)
                pos = end;

            // Up crossings are tested on the max values and Down crossings on the min values. A
            // pair is skipped only when both its max and its min are unchanged.
            long result = -1;
            double beforMax, beforMin, targetMax, targetMin;
            if (mode > 0)
            {
                for (long p = pos; p <= end; p++)
                {
                    beforMax = GetValue_Envelope_Max(p - 1);
                    if (IsValidate(beforMax))
                    {
                        beforMin = GetValue_Envelope_Min(p - 1);
                        if (IsValidate(beforMin))
                        {
                            targetMax = GetValue_Envelope_Max(p);
                            if (IsValidate(targetMax))
                            {
                                targetMin = GetValue_Envelope_Min(p);
                                if (IsValidate(targetMin))
                                {
                                    if (Math.Abs(targetMax - beforMax) <= 0 && Math.Abs(targetMin - beforMin) <= 0)
                                        continue;

                                    if (slopUpDown == SlopUpDown.Up)
                                    {
                                        if (beforMax < level && targetMax >= level)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        if (beforMin > level && targetMin <= level)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                for (long p = pos; p >= start; p--)
                {
                    targetMax = GetValue_Envelope_Max(p);
                    if (IsValidate(targetMax))
                    {
                        targetMin = GetValue_Envelope_Min(p);
                        if (IsValidate(targetMin))
                        {
                            beforMax = GetValue_Envelope_Max(p - 1);
                            if (IsValidate(beforMax))
                            {
                                beforMin = GetValue_Envelope_Min(p - 1);
                                if (IsValidate(beforMin))
                                {
                                    if (Math.Abs(targetMax - beforMax) <= 0 && Math.Abs(targetMin - beforMin) <= 0)
                                        continue;

                                    if (slopUpDown == SlopUpDown.Up)
                                    {
                                        if (beforMax < level && targetMax >= level)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        if (beforMin > level && targetMin <= level)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// 窓判定探索
        /// </summary>
        /// <param name="windowInOut"></param>
        /// <param name="mode"></param>
        /// <param name="pos"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="min"></param>
        /// <param name="max"></param>
        /// <returns></returns>
        public long GetWindowPos(WindowInOut windowInOut, int mode, long pos, long start, long end, double min, double max)
        {
            // Finds the first transition across the min..max window between consecutive valid
            // samples. Outside matches a step from inside (bounds included) to outside, or a jump
            // from one side to the far bound; Inside matches a step from outside into the window,
            // or the same side-to-side jump. With window 0 to 10, samples 5 then 12 match Outside
            // at the index of 12.
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return GetWindowPos_Envelope_MaxMin(windowInOut, mode, pos, start, end, min, max);
            }
            else
            {
                // 引数処理
                if (start > end)
                {
                    long _start = start;
                    start = end;
                    end = _start;
                }

                // A reversed window is swapped, just like reversed bounds.
                if (min > max)
                {
                    double _min = min;
                    min = max;
                    max = _min;
                }

                if (start <= 0)
                {
                    start = 1;
                }
                // end stops at the last sample rather than one before it, because a window
                // transition only needs the previous sample.
                if (end >= this._Data._Count - 1)
                {
                    end = this._Data._Count - 1;
                }

                if (pos < start)
                    pos = start;
                else if (pos > end)
                    pos = end;

                long result = -1;
                double befor, target;
                if (mode > 0)
                {
                    for (long p = pos; p <= end; p++)
                    {
                        befor = GetValue(p - 1);
                        if (IsValidate(befor))
                        {
                            target = GetValue(p);
                            if (IsValidate(target))
                            {
                                if (windowInOut == WindowInOut.Outside)
                                {
                                    if (befor <= max && befor >= min)
                                    {
                                        if (target > max || target < min)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        if ((befor < min && target >= max) ||
                                            (befor > max && target <= min))
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                                else
                                {
                                    if (befor > max || befor < min)
                                    {
                                        if (target <= max && target >= min)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    if ((befor > max && target <= min) ||
                                        (befor < min && target >= max))
                                    {
                                        result = p;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    for (long p = pos; p >= start; p--)
                    {
                        target = GetValue(p);
                        if (IsValidate(target))
                        {
                            befor = GetValue(p - 1);
                            if (IsValidate(befor))
                            {
                                if (windowInOut == WindowInOut.Outside)
                                {
                                    if (befor <= max && befor >= min)
                                    {
                                        if (target > max || target < min)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        if ((befor < min && target >= max) ||
                                            (befor > max && target <= min))
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                                else
                                {
                                    if (befor > max || befor < min)
                                    {
                                        if (target <= max && target >= min)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    if ((befor > max && target <= min) ||
                                        (befor < min && target >= max))
                                    {
                                        result = p;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
                return result;
            }
        }



        /// <summary>
        /// 窓判定探索
        /// </summary>
        /// <param name="windowInOut"></param>
        /// <param name="mode"></param>
        /// <param name="pos"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="min"></param>
        /// <param name="max"></param>
        /// <returns></returns>
        public long GetWindowPos_Envelope_MaxMin(WindowInOut windowInOut, int mode, long pos, long start, long end, double min, double max)
        {
            // 引数処理
            if (start > end)
            {
                long _start = start;
                start = end;
                end = _start;
            }

            if (min > max)
            {
                double _min = min;
                min = max;
                max = _min;
            }

            if (start <= 0)
            {
                start = 1;
            }
            if (end >= this._Data._Count - 1)
            {
                end = this._Data._Count - 1;
            }

            if (pos < start)
                pos = start;
            else if (pos > end)
                pos = end;

            // For Outside, the previous element must lie strictly inside the window, with its max
            // below max and its min above min, and the current element must reach a bound with
            // either value. For Inside, a match is the max rising from below min to min or above,
            // or the min falling from above max to max or below.
            long result = -1;
            double beforMax, targetMax, beforMin, targetMin;
            if (mode > 0)
            {
                for (long p = pos; p <= end; p++)
                {
                    beforMax = GetValue_Envelope_Max(p - 1);
                    if (IsValidate(beforMax))
                    {
                        beforMin = GetValue_Envelope_Min(p - 1);
                        if (IsValidate(beforMin))
                        {
                            targetMax = GetValue_Envelope_Max(p);
                            if (IsValidate(targetMax))
                            {
                                targetMin = GetValue_Envelope_Min(p);
                                if (IsValidate(targetMin))
                                {
                                    if (windowInOut == WindowInOut.Outside)
                                    {
                                        if ((beforMax < max && beforMin > min))
                                        {
                                            if ((targetMax >= max || targetMin <= min))
                                            {
                                                result = p;
                                                break;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        if ((beforMax < min && targetMax >= min) ||
                                            (beforMin > max && targetMin <= max))
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                for (long p = pos; p >= start; p--)
                {
                    targetMax = GetValue_Envelope_Max(p);
                    if (IsValidate(targetMax))
                    {
                        targetMin = GetValue_Envelope_Min(p);
                        if (IsValidate(targetMin))
                        {
                            beforMax = GetValue_Envelope_Max(p - 1);
                            if (IsValidate(beforMax))
                            {
                                beforMin = GetValue_Envelope_Min(p - 1);
                                if (IsValidate(beforMin))
                                {
                                    if (windowInOut == WindowInOut.Outside)
                                    {
                                        if ((beforMax < max && beforMin > min))
                                        {
                                            if ((targetMax >= max || targetMin <= min))
                                            {
                                                result = p;
                                                break;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        if ((beforMax < min && targetMax >= min) ||
                                            (beforMin > max && targetMin <= max))
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// 変化前後比較判定
        /// </summary>
        /// <param name="variationUpDown"></param>
        /// <param name="mode">1.加算 -1.減算</param>
        /// <param name="pos"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public long GetVariationPos(VariationUpDown variationUpDown, int mode, long pos, long start, long end, double delta)
        {
            // Looks at three consecutive valid samples and compares the step before the middle one
            // with the step after it. Up matches when the earlier step is below delta and the
            // later one reaches it; Down matches when the earlier step is above delta and the
            // later one falls to it or below. The index returned is the last of the three: delta 2
            // with samples 1, 2, 5 gives steps 1 and 3, an Up match at the index of 5.
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return GetVariationPos_Envelope_MaxMin(variationUpDown, mode, pos, start, end, delta);
            }
            else
            {
                // 引数処理
                if (start > end)
                {
                    long _start = start;
                    start = end;
                    end = _start;
                }

                // Here start is only kept at 0 or above and end at the last sample, because the
                // three-sample window looks back from p instead of on both sides.
                if (start < 0)
                {
                    start = 0;
                }
                if (end >= this._Data._Count - 1)
                {
                    end = this._Data._Count - 1;
                }

                if (pos < start)
                    pos = start;
                else if (pos > end)
                    pos = end;

                long result = -1;
                double befor, target, after;
                if (mode > 0)
                {
                    // With fewer than three samples between pos and end there is nothing to
                    // compare, so -1 returns at once.
                    if (pos + 2 > end)
                        return result;
                    for (long p = pos + 2; p <= end; p++)
                    {
                        befor = GetValue(p - 2);
                        if (IsValidate(befor))
                        {
                            target = GetValue(p - 1);
                            if (IsValidate(target))
                            {
                                after = GetValue(p);
                                if (IsValidate(after))
                                {
                                    // Both steps are rounded to 7 decimals, so steps that differ
                                    // only by floating error compare equal: 0.3 - 0.1 is
                                    // 0.19999999999999998, which rounds to 0.2 and equals a delta
                                    // of 0.2.
                                    double deltaBefor = Math.Round(target - befor, 7);
                                    double deltaAfter = Math.Round(after - target, 7);
                                    if (variationUpDown == VariationUpDown.Up)
                                    {
                                        if (deltaBefor < delta && deltaAfter >= delta)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        if (deltaBefor > delta && deltaAfter <= delta)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    // Going down, p must keep two samples below it, so a pos closer than two to
                    // start returns -1 at once.
                    if (pos < start + 2)
                        return result;
                    for (long p = pos; p >= start + 2; p--)
                    {
                        befor = GetValue(p - 2);
                        if (IsValidate(befor))
                        {
                            target = GetValue(p - 1);
                            if (IsValidate(target))
                            {
                                after = GetValue(p);
                                if (IsValidate(after))
                                {
                                    double deltaBefor = Math.Round(target - befor, 7);
                                    double deltaAfter = Math.Round(after - target, 7);
                                    if (variationUpDown == VariationUpDown.Up)
                                    {
                                        if (deltaBefor < delta && deltaAfter >= delta)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        if (deltaBefor > delta && deltaAfter <= delta)
                                        {
                                            result = p;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
                return result;
            }
        }

        /// <summary>
        /// 変化前後比較判定 (未実装)
        /// </summary>
        /// <param name="variationUpDown"></param>
        /// <param name="mode"></param>
        /// <param name="pos"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="delta"></param>
        /// <returns></returns>
        public long GetVariationPos_Envelope_MaxMin(VariationUpDown variationUpDown, int mode, long pos, long start, long end, double delta)
        {
            return -1;
        }

        /// <summary>
        /// Normalizes a range in place for the range calculations: it swaps reversed bounds, raises
        /// start to 0 and lowers end to the last sample. With 10 samples, (12, -3) becomes (0, 9).
        /// An empty channel gives end -1, so the loops that follow never run.
        /// </summary>
        public void SetStartEnd(ref long start, ref long end)
        {
            if (start > end)
            {
                long _start = start;
                start = end;
                end = _start;
            }
            if (start <= 0)
            {
                start = 0;
            }
            if (end >= this._Data._Count - 1)
            {
                end = this._Data._Count - 1;
            }
        }

        /// <summary>
        /// AnalysisConditionType.Average
        /// </summary>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        public double CalcAverage(long start, long end)
        {
            // Averages the valid samples in the normalized range. With none, it returns the fixed
            // 9.9996E+99 that the other calculations here also return when nothing can be
            // computed.
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return CalcAverage_Envelope_MaxMin(start, end);
            }
            else
            {
                double value = 0;
                long count = 0;
                this.SetStartEnd(ref start, ref end);
                for (long pos = start; pos <= end; pos++)
                {
                    double get = GetValue(pos);
                    if (IsValidate(get))
                    {
                        value += get;
                        count++;
                    }
                }
                if (count == 0)
                    return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;

                return value / count;
            }
        }

        /// <summary>
        /// AnalysisConditionType.Average
        /// </summary>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        public double CalcAverage_Envelope_MaxMin(long start, long end)
        {
            // Both values of each element count as separate samples, so an element with max 10 and
            // min 8 adds 18 to the sum and 2 to the count.
            double value = 0;
            long count = 0;
            this.SetStartEnd(ref start, ref end);
            for (long pos = start; pos <= end; pos++)
            {
                double getMax = GetValue_Envelope_Max(pos);
                if (IsValidate(getMax))
                {
                    value += getMax;
                    count++;
                }

                double getMin = GetValue_Envelope_Min(pos);
                if (IsValidate(getMin))
                {
                    value += getMin;
                    count++;
                }
            }
            if (count == 0)
                return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;

            return value / count;
        }

        /// <summary>
        /// AnalysisConditionType.PeakPeak
        /// </summary>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        public double CalcPeakPeak(long start, long end)
        {
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return CalcPeakPeak_Envelope_MaxMin(start, end);
            }
            else
            {
                // Returns max minus min over the valid samples, so a single valid sample gives 0.
                double min = double.MaxValue;
                double max = double.MinValue;
                long count = 0;
                this.SetStartEnd(ref start, ref end);
                for (long pos = start; pos <= end; pos++)
                {
                    double get = GetValue(pos);
                    if (IsValidate(get))
                    {
                        count++;
                        if (get < min)
                            min = get;
                        if (get > max)
                            max = get;
                    }
                }
                if (count == 0)
                    return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;

                return max - min;
            }
        }

        /// <summary>
        /// AnalysisConditionType.PeakPeak
        /// </summary>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        public double CalcPeakPeak_Envelope_MaxMin(long start, long end)
        {
            // Both envelope values feed the same min and max, so the result spans from the lowest
            // min to the highest max.
            double min = double.MaxValue;
            double max = double.MinValue;
            long count = 0;
            this.SetStartEnd(ref start, ref end);
            for (long pos = start; pos <= end; pos++)
            {
                double maxGet = GetValue_Envelope_Max(pos);

                if (IsValidate(maxGet))
                {
                    count++;
                    if (maxGet < min)
                        min = maxGet;
                    if (maxGet > max)
                        max = maxGet;
                }
                double minGet = GetValue_Envelope_Min(pos);
                if (IsValidate(minGet))
                {
                    count++;
                    if (minGet < min)
                        min = minGet;
                    if (minGet > max)
                        max = minGet;
                }
            }
            if (count == 0)
                return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;

            return max - min;
        }

        /// <summary>
        /// AnalysisConditionType.MinMax
        /// 返却時 OutValue[0]「数値」,OutValue[1]「位置」
        /// </summary>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="min"></param>
        /// <param name="max"></param>
        public void CalcMinMax(long start, long end, ref double[] min, ref double[] max)
        {
            // Fills min and max as two-slot arrays, with slot 0 holding the value and slot 1 the
            // index stored as a double. Ties keep the first index. With no valid sample, both
            // values become 9.9996E+99 and both indexes the normalized start. The caller passes
            // arrays of at least two entries.
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                CalcMinMax_Envelope_MaxMin(start, end, ref min, ref max);
            }
            else
            {
                min[0] = double.MaxValue;
                min[1] = -1;
                max[0] = double.MinValue;
                max[1] = -1;
                long count = 0;
                this.SetStartEnd(ref start, ref end);
                for (long pos = start; pos <= end; pos++)
                {
                    double get = GetValue(pos);
                    if (IsValidate(get))
                    {
                        count++;
                        if (get < min[0])
                        {
                            min[0] = get;
                            min[1] = pos;
                        }

                        if (get > max[0])
                        {
                            max[0] = get;
                            max[1] = pos;
                        }
                    }
                }
                if (count == 0)
                {
                    double specialValue = Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                    min[0] = specialValue;
                    min[1] = start;
                    max[0] = specialValue;
                    max[1] = start;
                }
            }
        }

        /// <summary>
        /// AnalysisConditionType.MinMax
        /// 返却時 OutValue[0]「数値」,OutValue[1]「位置」
        /// </summary>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="min"></param>
        /// <param name="max"></param>
        public void CalcMinMax_Envelope_MaxMin(long start, long end, ref double[] min, ref double[] max)
        {
            min[0] = double.MaxValue;
            min[1] = -1;
            max[0] = double.MinValue;
            max[1] = -1;
            long count = 0;
            this.SetStartEnd(ref start, ref end);
            for (long pos = start; pos <= end; pos++)
            {
                // getMin is read from GetValue_Envelope_Max and getMax from GetValue_Envelope_Min.
                // Both go through the same tests, so each element's max and min both compete for
                // the extremes, and the index stored is the element index.
                double getMin = GetValue_Envelope_Max(pos);
                if (IsValidate(getMin))
                {
                    count++;
                    if (getMin < min[0])
                    {
                        min[0] = getMin;
                        min[1] = pos;
                    }

                    if (getMin > max[0])
                    {
                        max[0] = getMin;
                        max[1] = pos;
                    }
                }
                double getMax = GetValue_Envelope_Min(pos);
                if (IsValidate(getMax))
                {
                    count++;
                    if (getMax < min[0])
                    {
                        min[0] = getMax;
                        min[1] = pos;
                    }

                    if (getMax > max[0])
                    {
                        max[0] = getMax;
                        max[1] = pos;
                    }
                }
            }
            if (count == 0)
            {
                double specialValue = Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                min[0] = specialValue;
                min[1] = start;
                max[0] = specialValue;
                max[1] = start;
            }
        }

        /// <summary>
        /// Measures how long the signal stays at or above threshold (on) and below it (off) over
        /// the normalized range, counting samples and multiplying by the interval at the end. The
        /// first loop finds the first valid sample on the other side from the sample at start; if
        /// no change is found before the last index, the whole range counts toward the starting
        /// side. With the noise filter on, runs shorter than NoizeFiletrCount samples add nothing.
        /// With no valid sample, both results are 9.9996E+99.
        /// </summary>
        public void CalcOnOffTime(long start, long end, double threshold, bool noiseFilter, out double onTime, out double offTime)
        {
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                CalcOnOffTime_Envelope_MaxMin(start, end, threshold, noiseFilter, out onTime, out offTime);
            }
            else
            {
                onTime = 0;
                offTime = 0;
                this.SetStartEnd(ref start, ref end);
                // ノイズ設定(chkNoise は NoizeFiletrCount この数より小さい場合は元データが残る. 大きい場合は強化される)
                int noiseFiltNum = noiseFilter ? NoizeFiletrCount : 0; // ノイズ未チェック状態だとnoiseFiltNum = 0が設定される

                double current = 0;
                long validNum = 0;
                long step = 0;

                double prevValue;
                long loopCounter;

                // 最初のデータを取得
                prevValue = GetValue(start);

                // 有効データの探索
                loopCounter = start;
                // The loop begins at start itself, comparing the start sample with itself, so
                // validNum counts it when valid, and the first change can only be found from start
                // + 1 onward.
                for (; loopCounter <= end; loopCounter++)
                {
                    current = GetValue(loopCounter);
                    if (IsValidate(current))
                    {
                        validNum++;
                        if ((prevValue >= threshold && current < threshold) || (prevValue < threshold && current >= threshold))
                            break;
                    }
                }

                // 有効データが見つからなかった場合
                if (loopCounter >= end)
                {
                    // With no change, the time is validNum - 1 on the starting side: 6 valid
                    // samples all above threshold give an on time of 5 intervals.
                    if (prevValue >= threshold)
                    {
                        if (validNum == 0)
                            onTime = 0;
                        else
                            onTime = validNum - 1;
                    }
                    else
                    {
                        if (validNum == 0)
                            offTime = 0;
                        else
                            offTime = validNum - 1;
                    }

                }
                else
                {
                    // end is lowered by one, so the second loop stops one sample before the
                    // normalized end.
                    end--;
                    // 最初の変化点までの時間を加算
                    step = loopCounter - start;
                    // The samples before the first change count toward the starting side only if
                    // there are at least noiseFiltNum of them. Without the filter that number is
                    // 0, so they always count; with it, a first change 4 samples after start
                    // leaves a run of 4, shorter than 10, which is dropped.
                    if (step >= noiseFiltNum)
                    {
                        if (prevValue >= threshold)
                            onTime += step;
                        else
                            offTime += step;

                        step = 0;
                    }
                    prevValue = current;
                    // 2個, 3個の連続ONはカウントしない (chkNoiseのチェック状態で分岐)
                    // noiseFilter = chkNoiseのチェック状態（noizeFiltNum == 10or0）
                    // 一つ目のカウント
                    if (noiseFiltNum <= 1)
                    {
                        if (prevValue >= threshold)
                            onTime += 1;
                        else
                            offTime += 1;
                    }
                    // step holds the length of the current run, and the changed sample starts a
                    // new run of 1.
                    step = 1;

                    // ２つ目～end　までの判定-
                    loopCounter = loopCounter + 1;
                    for (; loopCounter <= end; loopCounter++)
                    {
                        current = GetValue(loopCounter);
                        if (IsValidate(current))
                        {
                            if (prevValue >= threshold)
                            {
                                if (current >= threshold)
                                {
                                    // With the filter on, ++step must reach 10 before anything is
                                    // added, so the first nine samples of a run add nothing and
                                    // each sample from the tenth on adds one. Without the filter,
                                    // noiseFiltNum is 0 and every same-side sample adds one.
                                    if (++step < noiseFiltNum)
                                        continue;

                                    onTime += 1;  // 連続ONのカウント | noizeFiltNum == 10or0
                                }
                                else
                                {
                                    // A change of side resets the run. Only without the filter
                                    // does the changed sample itself add one to the side just
                                    // entered.
                                    if (noiseFiltNum <= 1)
                                        offTime += 1;  // 単発ONのカウント | noizeFiltNum == 10or0
                                    step = 1;
                                }
                            }
                            else
                            {
                                if (current >= threshold)
                                {
                                    if (noiseFiltNum <= 1)
                                        onTime += 1; // 単発OFFのカウント | noizeFiltNum <= 1
                                    step = 1;
                                }
                                else
                                {
                                    if (++step < noiseFiltNum)
                                        continue;

                                    offTime += 1; // 連続OFFのカウント | noizeFiltNum <= 1

                                }
                            }
                            // prevValue moves only on valid samples, so a special sample is passed
                            // over without breaking a run.
                            prevValue = current;
                        }
                    }
                }
                // 計算不可時はSpecialValue
                if (validNum == 0)
                {
                    double SpecialValue = Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    onTime = SpecialValue;
                    offTime = SpecialValue;
                }

                // 時間計算か (秒最少単位に変換)
                if (validNum != 0)
                {
                    // Counts become seconds here: 37 samples at a 0.01 s interval give 0.37.
                    onTime = onTime * this.Interval();
                    offTime = offTime * this.Interval();
                }
            }
        }

        /// <summary>
        /// Envelope時は計算不可のためSpecialValueを返す
        /// </summary>
        public void CalcOnOffTime_Envelope_MaxMin(long start, long end, double threshold, bool noiseFilter, out double onTime, out double offTime)
        {
            double SpecialValue = Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
            onTime = SpecialValue;
            offTime = SpecialValue;
        }

        /// <summary>
        /// Counts the changes to on (onCount) and to off (offCount) over the normalized range.
        /// stepOld records the side of the last counted run: 1 on, 0 off, -1 not yet known. With
        /// the filter on, a run counts only when it reaches NoizeFiletrCount samples and comes
        /// after a counted run on the other side. With no valid sample, both counts are -1.
        /// </summary>
        public void CalcOnOffCount(long start, long end, double threshold, bool noiseFilter, out long onCount, out long offCount)
        {
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                CalcOnOffCount_Envelope_MaxMin(start, end, threshold, noiseFilter, out onCount, out offCount);
            }
            else
            {
                onCount = 0;
                offCount = 0;
                this.SetStartEnd(ref start, ref end);

                // ノイズ設定(chkNoise は NoizeFiletrCount この数より小さい場合は元データが残る. 大きい場合は強化される)
                int noiseFiltNum = noiseFilter ? NoizeFiletrCount: 0; // ノイズ未チェック状態だと0が設定される

                double current = 0;
                long validNum = 0;
                long stepOld = 0;
                long stepNew = 0;
                long loopCounter;

                double prevValue;

                // 最初のデータを取得
                prevValue = GetValue(start);

                // 有効データの探索
                loopCounter = start;
                for (; loopCounter <= end; loopCounter++)
                {
                    current = GetValue(loopCounter);
                    if (IsValidate(current))
                    {
                        validNum++;
                        if ((prevValue >= threshold && current < threshold) || (prevValue < threshold && current >= threshold))
                            break;
                    }
                }
                // 有効データが見つからなかった場合
                if (loopCounter >= end)
                {
                    // If no change of side is found before the last index, both counts stay 0.
                    onCount = 0;
                    offCount = 0;
                }
                else
                {
                    end--;
                    // 最初の変化点までの時間を加算
                    if (loopCounter - start >= noiseFiltNum)
                    {
                        // The first run sets stepOld if it is long enough. Without the filter, the
                        // change that ends it is counted at once; with the filter, only the side
                        // of the first run is recorded, and no count is added.
                        if (prevValue >= threshold)
                        {
                            if (noiseFiltNum <= 1)
                            {
                                offCount += 1;
                                stepOld = 0;
                            }
                            else
                            {
                                stepOld = 1;
                            }

                        }
                        else
                        {
                            if (noiseFiltNum <= 1)
                            {
                                onCount += 1;
                                stepOld = 1;
                            }
                            else
                            {
                                stepOld = 0;
                            }
                        }
                    }
                    else
                    {
                        // A first run shorter than the filter length leaves the side unknown, so
                        // the next long run sets stepOld without adding a count.
                        stepOld = -1;
                    }

                    prevValue = current;

                    stepNew = 1;

                    // ２つ目～end　までの判定-
                    loopCounter = loopCounter + 1;
                    for (; loopCounter <= end; loopCounter++)
                    {
                        current = GetValue(loopCounter);
                        if (IsValidate(current))
                        {
                            if (prevValue >= threshold)
                            {
                                if (current >= threshold)
                                {
                                    // 連続ONのカウント
                                    if (++stepNew >= noiseFiltNum)
                                    {
                                        // The == test counts a run once, at the sample where it
                                        // reaches the filter length. With the filter off,
                                        // noiseFiltNum is 0 and stepNew is at least 2 here, so
                                        // this path adds nothing and the counts come only from the
                                        // change branches.
                                        if (stepNew == noiseFiltNum && stepOld == 0)
                                            onCount += 1;

                                        stepOld = 1;
                                    }
                                }
                                else
                                {
                                    // 単発ONのカウント
                                    if (noiseFiltNum <= 1)
                                    {
                                        // Without the filter each change counts at once, and a
                                        // stepOld that is still unknown is set to the side just
                                        // entered.
                                        offCount += 1;
                                        if (stepOld == -1)
                                            stepOld = 0;
                                    }

                                    stepNew = 1;
                                }
                            }
                            else
                            {
                                if (current >= threshold)
                                {
                                    // 単発OFFのカウント
                                    if (noiseFiltNum <= 1)
                                    {
                                        onCount += 1;
                                        if (stepOld == -1)
                                            stepOld = 1;
                                    }

                                    stepNew = 1;
                                }
                                else
                                {
                                    // 連続OFFのカウント
                                    if (++stepNew >= noiseFiltNum)
                                    {
                                        // With the filter, Off is counted only when the last
                                        // counted run was on: after a counted on run, the tenth
                                        // consecutive off sample adds one to offCount and sets
                                        // stepOld to 0.
                                        if (stepNew == noiseFiltNum && stepOld == 1)
                                            offCount += 1;

                                        stepOld = 0;
                                    }
                                }
                            }
                            prevValue = current;
                        }
                    }
                }
                // 計算不可時はSpecialValue
                if (validNum == 0)
                {
                    onCount = -1;  // マイナス値がcsv,古書きの時点で記号に変換 もしくは -1
                    offCount = -1;  // マイナス値がcsv,古書きの時点で記号に変換 もしくは -1
                }

            }
        }

        /// <summary>
        /// Envelope時は計算不可のため-1を返す
        /// </summary>
        public void CalcOnOffCount_Envelope_MaxMin(long start, long end, double threshold, bool noiseFilter, out long onCount, out long offCount)
        {
                onCount = -1;  // マイナス値がcsv,古書きの時点で記号に変換 もしくは -1
                offCount = -1;  // マイナス値がcsv,古書きの時点で記号に変換 もしくは -1
        }

        /// <summary>
        /// Computes the population standard deviation of the valid samples. A first pass finds the
        /// mean and a second sums the squared deviations, and the result is the square root of that
        /// sum over the count. 2, 4, 4, 4, 5, 5, 7, 9 give mean 5, squared sum 32 and a result of
        /// 2. Each sample is read twice through GetValue.
        /// </summary>
        public double CalcStandardDeviation(long start, long end)
        {
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return CalcStandardDeviation_Envelope_MaxMin(start, end);
            }
            else
            {
                double sum = 0;
                double avg = 0;
                double squareSum = 0;
                long count = 0;
                this.SetStartEnd(ref start, ref end);
                for (long pos = start; pos <= end; pos++)
                {
                    double get = GetValue(pos);
                    if (IsValidate(get))
                    {
                        sum += get;
                        count++;
                    }
                }

                // avg stays 0 when no sample is valid, but the count check below returns before
                // that value matters.
                if (count != 0)
                    avg = (sum / count);

                for (long pos = start; pos <= end; pos++)
                {
                    double get = GetValue(pos);
                    if (IsValidate(get))
                    {
                        squareSum += Math.Pow(get - avg, 2);
                    }
                }
                if (count == 0)
                    return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;

                return System.Math.Sqrt(squareSum / count);
            }
        }

        public double CalcStandardDeviation_Envelope_MaxMin(long start, long end)
        {
            return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
        }

        /// <summary>
        /// Sums the valid samples. A range with none returns 9.9996E+99, not 0.
        /// </summary>
        public double CalcSum(long start, long end)
        {
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return CalcSum_Envelope_MaxMin(start, end);
            }
            else
            {
                double value = 0;
                long count = 0;
                this.SetStartEnd(ref start, ref end);
                for (long pos = start; pos <= end; pos++)
                {
                    double get = GetValue(pos);
                    if (IsValidate(get))
                    {
                        count++;
                        value += get;
                    }
                }
                if (count == 0)
                    return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;

                return value;
            }
        }

        public double CalcSum_Envelope_MaxMin(long start, long end)
        {
            return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
        }

        /// <summary>
        /// Adds |sample| * interval for each valid sample, a rectangle sum in which negative
        /// samples add positive area: -2 and 3 at 0.1 s give 0.5.
        /// </summary>
        public double CalcArea(long start, long end)
        {
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return CalcArea_Envelope_MaxMin(start, end);
            }
            else
            {
                double value = 0;
                long count = 0;
                this.SetStartEnd(ref start, ref end);
                for (long pos = start; pos <= end; pos++)
                {
                    double get = GetValue(pos);
                    if (IsValidate(get))
                    {
                        count++;
                        value += System.Math.Abs(get) * this.Interval();
                    }
                }
                if (count == 0)
                    return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;

                return value;
            }
        }

        public double CalcArea_Envelope_MaxMin(long start, long end)
        {
            return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
        }

        /// <summary>
        /// The same rectangle sum without the absolute value, so negative samples subtract: -2 and
        /// 3 at 0.1 s give about 0.1.
        /// </summary>
        public double CalcIntegral(long start, long end)
        {
            if (this._PlotType == "LINE_AREA" ||
                this._PlotType == "STEP_AREA_LOG" ||
                this._PlotType == "STEP_AREA_ANA")
            {
                return CalcIntegral_Envelope_MaxMin(start, end);
            }
            else
            {
                double value = 0;
                long count = 0;
                this.SetStartEnd(ref start, ref end);
                for (long pos = start; pos <= end; pos++)
                {
                    double get = GetValue(pos);
                    if (IsValidate(get))
                    {
                        count++;
                        value += get * this.Interval();
                    }
                }
                if (count == 0)
                    return double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                return value;
            }
        }

        public double CalcIntegral_Envelope_MaxMin(long start, long end)
        {
            return Double.Parse("9.9996E+99", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
        }

        #endregion

        /// <summary>
        /// Loads one block of a per-file channel into cacheBuffer. It reads up to 64 values
        /// starting at byte _Data._Position + _ValueLength * block * 64, decodes each with
        /// BitConverter for the value type, maps special values the way GetScaledValue does and
        /// scales the rest. Exceptions are caught and ignored.
        /// </summary>
        private void ReadChache(long block)
        {
            // The block number is stored before the read, so GetValue does not try the same block
            // again on its next call.
            this.cacheBlock = block;
            try
            {
                byte[] getData = new byte[this._Data._ValueLength * this.cacheBuffer.Length];
                using (BinaryReader r = new BinaryReader(new FileStream(this.ChannelDataFile,
                                                FileMode.Open, FileAccess.Read, FileShare.ReadWrite)))
                {
                    // INT values (4 bytes) with _Position 0 put block 2 at byte 4 * 128 = 512.
                    r.BaseStream.Position = (this._Data._ValueLength * (block * this.cacheBuffer.Length) + this._Data._Position);

                    // Near the end of the file Read may return fewer bytes; dividing by
                    // _ValueLength gives the number of whole values to decode.
                    int count = r.Read(getData, 0, getData.Length) / this._Data._ValueLength;
                    string dataType = this._Data._ValueType;

                    switch (dataType)
                    {
                        case "FLOAT":
                            for (int i = 0; i < count; ++i)
                            {
                                float temp = BitConverter.ToSingle(getData, i * this._Data._ValueLength);

                                // FLOAT keys are the float's own "G" text, so a float read as 0.1
                                // is looked up as "0.1" and not as the longer text of its widened
                                // double.
                                string key = temp.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                if (this._SpecialValues.ContainsKey(key))
                                {
                                    cacheBuffer[i] = Double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[_SpecialValues[key]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                                }
                                else
                                {
                                    if (this._Value._Scaling._IsScaling)
                                    {
                                        cacheBuffer[i] = temp * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                    }
                                    else
                                    {
                                        // DOUBLE/FLOATだがスケーリングが無いので生データ値を設定
                                        cacheBuffer[i] = temp;
                                    }
                                }
                            }
                            break;

                        case "DOUBLE":
                            for (int i = 0; i < count; ++i)
                            {
                                double temp = BitConverter.ToDouble(getData, i * this._Data._ValueLength);

                                string key = temp.ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                                if (this._SpecialValues.ContainsKey(key))
                                {
                                    cacheBuffer[i] = Double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[_SpecialValues[key]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                                }
                                else
                                {
                                    if (this._Value._Scaling._IsScaling)
                                    {
                                        cacheBuffer[i] = temp * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                    }
                                    else
                                    {
                                        // DOUBLE/FLOATだがスケーリングが無いので生データ値を設定
                                        cacheBuffer[i] = temp;
                                    }
                                }
                            }
                            break;

                        case "SHORT":
                            for (int i = 0; i < count; ++i)
                            {
                                short temp = BitConverter.ToInt16(getData, i * this._Data._ValueLength);

                                // Integer types look up the typed raw value in
                                // SpecialMetaRawValues, whose keys were parsed into the same type,
                                // so a boxed short meets a boxed short.
                                if (this.SpecialMetaRawValues.ContainsKey(temp))
                                {
                                    cacheBuffer[i] = Double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[SpecialMetaRawValues[temp]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                                }
                                else
                                {
                                    if (this._Value._Scaling._IsScaling)
                                    {
                                        cacheBuffer[i] = temp * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                    }
                                    else
                                    {
                                        // スケーリングが無いので生データ値を設定
                                        cacheBuffer[i] = temp;
                                    }
                                }
                            }
                            break;

                        case "USHORT":
                            for (int i = 0; i < count; ++i)
                            {
                                ushort temp = BitConverter.ToUInt16(getData, i * this._Data._ValueLength);

                                if (this.SpecialMetaRawValues.ContainsKey(temp))
                                {
                                    cacheBuffer[i] = Double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[SpecialMetaRawValues[temp]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                                }
                                else
                                {
                                    if (this._Value._Scaling._IsScaling)
                                    {
                                        cacheBuffer[i] = temp * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                    }
                                    else
                                    {
                                        // スケーリングが無いので生データ値を設定
                                        cacheBuffer[i] = temp;
                                    }
                                }
                            }
                            break;

                        case "INT":
                            for (int i = 0; i < count; ++i)
                            {
                                int temp = BitConverter.ToInt32(getData, i * this._Data._ValueLength);

                                if (this.SpecialMetaRawValues.ContainsKey(temp))
                                {
                                    cacheBuffer[i] = Double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[SpecialMetaRawValues[temp]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                                }
                                else
                                {
                                    if (this._Value._Scaling._IsScaling)
                                    {
                                        cacheBuffer[i] = temp * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                    }
                                    else
                                    {
                                        // スケーリングが無いので生データ値を設定
                                        cacheBuffer[i] = temp;
                                    }
                                }
                            }
                            break;

                        case "UINT":
                            for (int i = 0; i < count; ++i)
                            {
                                uint temp = BitConverter.ToUInt32(getData, i * this._Data._ValueLength);

                                if (this.SpecialMetaRawValues.ContainsKey(temp))
                                {
                                    cacheBuffer[i] = Double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[SpecialMetaRawValues[temp]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                                }
                                else
                                {
                                    if (this._Value._Scaling._IsScaling)
                                    {
                                        cacheBuffer[i] = temp * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                    }
                                    else
                                    {
                                        // スケーリングが無いので生データ値を設定
                                        cacheBuffer[i] = temp;
                                    }
                                }
                            }
                            break;

                        case "LONG":
                            for (int i = 0; i < count; ++i)
                            {
                                long temp = BitConverter.ToInt64(getData, i * this._Data._ValueLength);

                                if (this.SpecialMetaRawValues.ContainsKey(temp))
                                {
                                    cacheBuffer[i] = Double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[SpecialMetaRawValues[temp]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                                }
                                else
                                {
                                    if (this._Value._Scaling._IsScaling)
                                    {
                                        cacheBuffer[i] = temp * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                    }
                                    else
                                    {
                                        // スケーリングが無いので生データ値を設定
                                        cacheBuffer[i] = temp;
                                    }
                                }
                            }
                            break;

                        case "ULONG":
                            for (int i = 0; i < count; ++i)
                            {
                                ulong temp = BitConverter.ToUInt64(getData, i * this._Data._ValueLength);

                                if (this.SpecialMetaRawValues.ContainsKey(temp))
                                {
                                    cacheBuffer[i] = Double.Parse(TimeSeriesModelConstant.TimeSeriesSpecialValueDictReverse[SpecialMetaRawValues[temp]], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture); ;
                                }
                                else
                                {
                                    if (this._Value._Scaling._IsScaling)
                                    {
                                        cacheBuffer[i] = temp * this._Value._Scaling._Rate + this._Value._Scaling._Offset;
                                    }
                                    else
                                    {
                                        // スケーリングが無いので生データ値を設定
                                        cacheBuffer[i] = temp;
                                    }
                                }
                            }
                            break;
                    }
                }
            }
            catch
            {
            }
        }


        /// <summary>
        /// Builds one summary level from the sample stream. Each group of Unit samples becomes an
        /// element of three values: the group's first value, its min and its max. Per-file levels
        /// append elements to their own file with the channel's encoder, and shared-file levels
        /// pass them to ChannelSameIO.WriteCHAggrValue. AggrData carries the level, Unit, element
        /// size and element count, and the owning channel places it in its aggregate list.
        /// </summary>
        public class AggregateSummary
        {
            /// <summary>
            /// Running first, min and max of the open group. The first WriteValue overwrites all
            /// three starting values.
            /// </summary>
            double[] values = { double.NaN, Double.MaxValue, Double.MinValue };
            /// <summary>
            /// Number of samples this level has received; together with Unit it decides when a
            /// group closes.
            /// </summary>
            long summaryCounter = 0;
            /// <summary>
            /// Null for shared-file levels, which makes WriteValue send closed groups to
            /// ChannelSameIO instead of a file.
            /// </summary>
            Action<BinaryWriter, double> writeAction;

            public ChannelMeta.Data.Aggr.AggrData AggrData { get; set; }
            public String FileName { get; set; }

            /// <summary>
            /// Per-file level: the summary file sits next to the channel file, with _Unit appended
            /// to its name, and is written with the given encoder.
            /// </summary>
            public AggregateSummary(int level, string fileName, Action<BinaryWriter, double> writeAction)
            {
                // 0 = Logging時は使用しない（リアルタイムで分けられないため）
                this.AggrData = new ChannelMeta.Data.Aggr.AggrData();
                AggrData._Level = level;
                AggrData._Unit = (long)Math.Pow(8, level); // 8の倍数
                // An element is three values (first, min, max). This default of three 8-byte
                // values is replaced by the owner for per-file channels.
                AggrData._ElementLength = 8 * 3;
                AggrData._ElementCount = 0;

                string ext = Path.GetExtension(fileName);
                string dir = Path.GetDirectoryName(fileName);
                // The name keeps the folder and extension of the channel file and adds "_" plus
                // the Unit, so data.bin at level 2 gives data_64.bin.
                string fn = Path.GetFileNameWithoutExtension(fileName) + String.Format("_{0}", AggrData._Unit);
                FileName = Path.Combine(dir, fn) + ext;

                this.summaryCounter = 0;
                this.AggrData._ElementCount = 0;
                this.writeAction = writeAction;
            }

            /// <summary>
            /// Shared-file level: it has no encoder, so closed groups go through ChannelSameIO.
            /// </summary>
            public AggregateSummary(int level, string root_folder)
            {
                // 0 = Logging時は使用しない（リアルタイムで分けられないため）
                this.AggrData = new ChannelMeta.Data.Aggr.AggrData();
                AggrData._Level = level;
                AggrData._Unit = (long)Math.Pow(8, level); // 8の倍数
                AggrData._ElementLength = 8 * 3;
                AggrData._ElementCount = 0;

                // The file index is level - 1, so level 1 uses channels_all_aggregate_0.crf in
                // root_folder.
                FileName = Path.Combine(root_folder,  String.Format("channels_all_aggregate_{0}.crf",  (level - 1)));

                this.summaryCounter = 0;
                this.AggrData._ElementCount = 0;
                this.writeAction = null;
            }

            /// <summary>
            /// Folds one first/min/max triple into the open group. Every call widens the min and
            /// max, and when the counter is a nonzero multiple of Unit the group is written and
            /// reseeded from the current triple. With Unit 8, the first write happens on the ninth
            /// call and covers the min and max of samples one to nine. Returns false only when the
            /// per-file write throws.
            /// </summary>
            public bool WriteValue(ChannelMetaData channelMetaData, double[] values)
            {
                // Only the first call seeds the group from the input; later groups are reseeded
                // when the previous one closes.
                if (this.summaryCounter == 0)
                {
                    this.values[0] = values[0];
                    this.values[1] = values[1];
                    this.values[2] = values[2];
                }

                if (values[1] < this.values[1])
                    this.values[1] = values[1];
                if (values[2] > this.values[2])
                    this.values[2] = values[2];

                // A group closes when the call counter is a nonzero multiple of Unit. For
                // level 1 (Unit 8) this happens at calls 8, 16, 24 and so on. The sample at the
                // boundary both closes one group and seeds the next.
                if ((this.summaryCounter != 0) && (this.summaryCounter % (AggrData._Unit) == 0))
                {
                    if (writeAction != null)
                    {
                        try
                        {
                            using (BinaryWriter writeCHAggrFile = new BinaryWriter(new FileStream(this.FileName, FileMode.Append, FileAccess.Write, FileShare.Read)))
                            {
                                writeAction.Invoke(writeCHAggrFile, this.values[0]);
                                writeAction.Invoke(writeCHAggrFile, this.values[1]);
                                writeAction.Invoke(writeCHAggrFile, this.values[2]);
                            }
                        }
                        catch (Exception ex)
                        {
                            DebugPrint.Trace("WriteValue Exception = {0}", ex.Message);
                            return false;
                        }
                    }
                    else
                    {
                        // Shared-file levels pass a zero-based level number, level - 1, the same
                        // index used in their file name.
                        ChannelSameIO.WriteCHAggrValue(this.AggrData._Level - 1, channelMetaData, this.values);
                    }

                    this.values[0] = values[0]; // 各値の 1番最初のデータを格納
                    this.values[1] = values[1];
                    this.values[2] = values[2];
                    // ElementCount grows by one for each closed group. The owner sees it through
                    // its aggregate list, and SetAggrSummary uses it to drop empty levels.
                    this.AggrData._ElementCount++;
                }
                summaryCounter++;
                return true;
            }

            /// <summary>
            /// Writes the open group when logging ends and counts it as one more element.
            /// SetAggrSummary calls it for per-file levels before copying their files.
            /// </summary>
            public void WriteFlush()
            {
                // The group is skipped when it holds only the sample that reseeded it. With Unit
                // 8, after 12 calls (12 - 1) % 8 = 3, so samples nine to twelve are written; after
                // 9 calls (9 - 1) % 8 = 0, so nothing more is written.
                if ((summaryCounter != 0) && ((summaryCounter - 1) % (AggrData._Unit) != 0))
                {
                    try
                    {
                        using (BinaryWriter writeCHAggrFile = new BinaryWriter(new FileStream(this.FileName, FileMode.Append, FileAccess.Write, FileShare.Read)))
                        {
                            writeAction.Invoke(writeCHAggrFile, this.values[0]);
                            writeAction.Invoke(writeCHAggrFile, this.values[1]);
                            writeAction.Invoke(writeCHAggrFile, this.values[2]);
                        }
                    }
                    catch (Exception ex)
                    {
                        DebugPrint.Trace("WriteValue Exception = {0}", ex.Message);
                    }
                    this.AggrData._ElementCount++;
                }
            }


        }

    }
}
