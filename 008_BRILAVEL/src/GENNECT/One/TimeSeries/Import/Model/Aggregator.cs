/*
 * Builds multi-level min/max aggregates of per-channel binary time series, stores them back in
 * each channel's own data file, and updates the JSON channel metadata to describe every level.
 * Aggregate loads the metadata list. It either hands a same-file data set to the static
 * ChannelSameIO through AggregateSame, or processes channels in parallel. In the parallel path
 * each channel builds levels 1..MaxLevel in order, because every level is read from the level
 * below it. Each new level is placed right after the previous one in the same file as
 * first/low/high records, and its position, count and element length go into _Aggr._List, which
 * later levels and ConvertToCsv depend on. Messages and progress are posted through the ApiBase
 * events, and CancelToken is checked before each level.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Threading.Tasks;

using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Manager;
using BRILAVEL.GENNECT.One.TimeSeries.Model;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model
{
    /// <summary>
    /// Aggregation state lives in locals and in the ChannelMeta objects passed in; the only field
    /// is the manager.
    /// </summary>
    public class Aggregator : ApiBase
    {
        public Aggregator()
        : base() { }

        /// <summary>
        /// Set by either Aggregate overload only while still null, so the manager from the first
        /// call is kept for later calls.
        /// </summary>
        private FilterManager manager;

        /// <summary>
        /// Returns false when the metadata file deserializes to null or an empty list. Otherwise it
        /// returns the result of the list overload, which rewrites metaFile with the updated
        /// metadata.
        /// </summary>
        public bool Aggregate(string metaFile, FilterManager manager)
        {
            if (this.manager == null)
                this.manager = manager;

            // Channel data is looked up under a fixed-name folder beside the metadata file, with
            // one subfolder per channel id, as AggregateLevel builds the path.
            string dataRootDir = Path.Combine(Path.GetDirectoryName(metaFile), ImportConstant.ChannelDataRootFolderName);
            List<ChannelMeta> metaList = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.DeserializeFromFile<List<ChannelMeta>>(metaFile);
            if (metaList == null || metaList.Count == 0)
                return false;

            return Aggregate(metaList, dataRootDir, metaFile, manager);
        }

        /// <summary>
        /// Precondition: metaList must hold at least one item, because metaList[0] is read without
        /// a check; only the path overload checks this. The parallel path returns true even when
        /// some channels stopped early, because a failed level only ends that channel's own loop.
        /// </summary>
        public bool Aggregate(List<ChannelMeta> metaList, string dataRootDir, string metaFile, FilterManager manager)
        {
            if (this.manager == null)
                this.manager = manager;

            // The first channel decides the mode for the whole list: with the same-file channel
            // type, all channels go through AggregateSame and the parallel path below is skipped.
            if (metaList[0]._Data._Direct._DataChannelType == Constant.ChannelTypeSameFile)
                return AggregateSame(metaList, metaFile);

            // One options object ties Parallel.ForEach and the per-level check to the same
            // CancelToken. A cancellation leaves this method as an exception, before the metadata
            // file is rewritten.
            ParallelOptions opt = new ParallelOptions { CancellationToken = this.CancelToken };

            //ファイル内のチャンネルを並行に集約する
            Parallel.ForEach(metaList, opt, m =>
            {
                base.RaiseMessageChangedEvent(new MessageEventArgs($"[ファイル]: {Path.Combine(m._Id, ImportConstant.ChannelDataFileName)}, [チャンネル]: {m._DefaultName}, 集約データを作成しています.."));

                // Levels run strictly in order within one channel, because level N reads the
                // records that level N-1 has just written; different channels may run at the same
                // time.
                int maxLevel = m._Data._Aggr._MaxLevel;

                // チャンネル単位で集約を生成する
                for (int level = 0; level <= maxLevel; level++)
                {
                    opt.CancellationToken.ThrowIfCancellationRequested();

                    // Level 0 is the raw data already in the file, so real work starts at level 1;
                    // with MaxLevel 3 this builds levels 1, 2 and 3.
                    if (level == 0)
                        continue;

                    // A failed level stops this channel's higher levels, which would otherwise
                    // read a level that was never written; other channels carry on and the
                    // metadata is still saved.
                    if (AggregateLevel(level, dataRootDir, m) == false)
                        break;

                    // Reports level + 1 against maxLevel for this channel, identified by its
                    // ChannelMeta; with MaxLevel 3 the posted values are 2, 3 and 4.
                    base.RaiseProgressChangedEvent(new ProgressWithIdentifierEventArgs(m, level + 1, maxLevel));
                }
            });

            // Runs once after every channel has finished, so the _Aggr._List entries that
            // AggregateLevel changed in place on each ChannelMeta are saved together.
            BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.SerializeToFile(metaFile, metaList);

            return true;
        }

        /// <summary>
        /// Writes one CSV per channel into a "csv" folder beside the metadata file, reading each
        /// channel's data file.
        /// </summary>
        public void ConvertToCsv(string metaFile)
        {
            string dataRootDir = Path.Combine(Path.GetDirectoryName(metaFile), ImportConstant.ChannelDataRootFolderName);
            string csvDir = Path.Combine(Path.GetDirectoryName(metaFile), "csv");
            // Created before the metadata is read, so the folder exists even when the list turns
            // out to be null or empty.
            Directory.CreateDirectory(csvDir);
            List<ChannelMeta> metaList = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.DeserializeFromFile<List<ChannelMeta>>(metaFile);
            if (metaList == null || metaList.Count == 0)
                return;

            foreach (ChannelMeta meta in metaList)
            {
                string id = meta._Data._Id;
                // The source path follows the same dataRootDir/id/data-file layout as
                // AggregateLevel, and the CSV is named after the same id.
                string srcPath = Path.Combine(dataRootDir, id, ImportConstant.ChannelDataFileName);
                string destPath = Path.Combine(csvDir, $"{id}.csv");
                ConvertToCsv(meta, srcPath, destPath);
            }
        }

        /// <summary>
        /// Builds one aggregate level for one channel from the level below it and writes it into
        /// the channel's data file. Returns false when level is not positive or when anything
        /// throws, such as a missing file, an unknown value type, a factor of 0 or no entry at
        /// level - 1. Returns true once the level's AggrData is stored in meta.
        /// </summary>
        private bool AggregateLevel(int level, string dataRootDir, ChannelMeta meta)
        {
            // Area plot types keep max/min pairs at level 0, so they use the envelope reader
            // instead.
            if (meta._PlotType == "LINE_AREA" || meta._PlotType == "STEP_AREA_LOG" || meta._PlotType == "STEP_AREA_ANA")
                return AggregateLevel_envelope_maxmin(level, dataRootDir, meta);

            if (level <= 0)
                return false;

            try
            {
                string srcWavePath = Path.Combine(dataRootDir, meta._Data._Id, ImportConstant.ChannelDataFileName);

                int maxLevel = meta._Data._Aggr._MaxLevel;
                // _List is read by index, so entry level - 1 is taken as the level below; if that
                // entry is absent, the lookup throws and the method returns false.
                ChannelMeta.Data.Aggr.AggrData prevAggregationMeta = meta._Data._Aggr._List[level - 1];
                int factor = meta._Data._Aggr._Factor;
                int byteLength = meta._Data._ValueLength;
                string type = meta._Data._ValueType;

                // The lower level's element count drives the loop: at level 1 it is the raw sample
                // count, and at higher levels it is the number of first/low/high records.
                long count = prevAggregationMeta._ElementCount;
                long bPos = prevAggregationMeta._Position;
                long ePos = 0;
                long elementCount = 0;

                // Two separate streams on the same file, both opened with FileShare.ReadWrite, let
                // reading the lower level and writing the new one each keep their own position.
                using (FileStream readerSt = new FileStream(srcWavePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                using (FileStream writerSt = new FileStream(srcWavePath, FileMode.Open, FileAccess.Write, FileShare.ReadWrite))
                using (BinaryReader reader = new BinaryReader(readerSt))
                using (BinaryWriter writer = new BinaryWriter(writerSt))
                {
                    reader.BaseStream.Position = bPos;
                    // The new level begins right after the lower level's data. Example: level 0 at
                    // position 0 with 10 elements of 8 bytes puts level 1 at 80; three 24-byte
                    // records there put level 2 at 80 + 72 = 152.
                    writer.BaseStream.Position = ePos = prevAggregationMeta._Position + (prevAggregationMeta._ElementLength * prevAggregationMeta._ElementCount);

                    // These opposite extremes are overwritten with the first element at i == 0.
                    // When count is 0 the loop never runs, nothing is written, and elementCount
                    // stays 0.
                    object low = GetAbsoluteMax(type);
                    object high = GetAbsoluteMin(type);
                    // tmp holds the first value of the current block; the boxed int 0 is replaced
                    // at i == 0, before any write.
                    object tmp = 0;

                    for (long i = 0; i < count; i++)
                    {
                        // Level 1 reads single raw values of _ValueLength bytes; higher levels
                        // read three values per record, matching the first/low/high layout written
                        // here.
                        if (level == 1)
                        {
                            byte[] value = reader.ReadBytes(byteLength);
                            object tmpVal = GetValue(value, type);
                            if (i == 0)
                            {
                                low = tmpVal;
                                high = tmpVal;
                                tmp = tmpVal;
                            }

                            // Each record is written as first, low, high.
                            low = UpdateMin(tmpVal, low, type);
                            high = UpdateMax(tmpVal, high, type);
                            // A block is closed at every multiple of factor and at the last
                            // element. With factor 4 and 10 inputs it closes at indexes 4, 8, 9,
                            // giving 3 records. A factor of 0 divides by zero, which is caught and
                            // turns into a false return.
                            if (i != 0 && i % factor == 0 || i == count - 1)
                            {
                                writer.Write(GetBytes(tmp, type));
                                writer.Write(GetBytes(low, type));
                                writer.Write(GetBytes(high, type));

                                // The value that closed the block also seeds the next one, so it
                                // counts toward both records. With factor 4, the first record
                                // covers indexes 0-4 and the second starts from index 4.
                                low = tmpVal;
                                high = tmpVal;
                                tmp = tmpVal;
                                elementCount++;
                            }
                        }
                        else
                        {
                            // Each lower-level record adds its own low and high to the running
                            // extremes, while the block's first value comes from the first field
                            // of its first record.
                            byte[] firstValue = reader.ReadBytes(byteLength);
                            byte[] secondValue = reader.ReadBytes(byteLength);
                            byte[] thirdValue = reader.ReadBytes(byteLength);

                            object tmpVal = GetValue(firstValue, type);
                            object _low = GetValue(secondValue, type);
                            object _high = GetValue(thirdValue, type);

                            if (i == 0)
                            {
                                low = _low;
                                high = _high;
                                tmp = tmpVal;
                            }

                            low = UpdateMin(_low, low, type);
                            high = UpdateMax(_high, high, type);
                            if (i != 0 && i % factor == 0 || i == count - 1)
                            {
                                writer.Write(GetBytes(tmp, type));
                                writer.Write(GetBytes(low, type));
                                writer.Write(GetBytes(high, type));

                                // Same seeding rule as at level 1, using the closing record's low,
                                // high and first value.
                                low = _low;
                                high = _high;
                                tmp = tmpVal;
                                elementCount++;
                            }
                        }
                    }
                }

                // Each record holds three values, so _ElementLength is three times the value
                // length; _Unit is derived by CommonUtility from the factor and the level.
                ChannelMeta.Data.Aggr.AggrData aggregationMeta = new ChannelMeta.Data.Aggr.AggrData
                {
                    _Level = level,
                    _Position = ePos,
                    _Unit = CommonUtility.GetAggregionUnit(meta._Data._Aggr._Factor, level),
                    _ElementCount = elementCount,
                    _ElementLength = meta._Data._ValueLength * 3
                };

                // An existing entry for this level is replaced, so a rerun adds no duplicate
                // level. Otherwise the entry is appended, which keeps _List in level order as long
                // as levels are built in ascending order, as Aggregate does.
                if (meta._Data._Aggr._List.Exists(x => x._Level.Equals(level)))
                {
                    int index = meta._Data._Aggr._List.FindIndex(x => x._Level.Equals(level));
                    meta._Data._Aggr._List[index] = aggregationMeta;
                }
                else
                {
                    meta._Data._Aggr._List.Add(aggregationMeta);
                }
            }
            catch (Exception)
            {
                // Any failure becomes false. The metadata entry for this level is then left as it
                // was, though bytes may already have been written to the file.
                return false;
            }

            return true;
        }

        /// <summary>
        /// Same as AggregateLevel, except that level 1 reads max/min pairs from the raw data and
        /// takes the first value of each block from the max.
        /// </summary>
        private bool AggregateLevel_envelope_maxmin(int level, string dataRootDir, ChannelMeta meta)
        {
            // Used for LINE_AREA, STEP_AREA_LOG and STEP_AREA_ANA channels. Except at level 1, the
            // file layout, positions, closing rule and metadata update are the same as in
            // AggregateLevel.
            if (level <= 0)
                return false;

            try
            {
                string srcWavePath = Path.Combine(dataRootDir, meta._Data._Id, ImportConstant.ChannelDataFileName);

                int maxLevel = meta._Data._Aggr._MaxLevel;
                ChannelMeta.Data.Aggr.AggrData prevAggregationMeta = meta._Data._Aggr._List[level - 1];
                int factor = meta._Data._Aggr._Factor;
                int byteLength = meta._Data._ValueLength;
                string type = meta._Data._ValueType;

                long count = prevAggregationMeta._ElementCount;
                long bPos = prevAggregationMeta._Position;
                long ePos = 0;
                long elementCount = 0;

                using (FileStream readerSt = new FileStream(srcWavePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                using (FileStream writerSt = new FileStream(srcWavePath, FileMode.Open, FileAccess.Write, FileShare.ReadWrite))
                using (BinaryReader reader = new BinaryReader(readerSt))
                using (BinaryWriter writer = new BinaryWriter(writerSt))
                {
                    reader.BaseStream.Position = bPos;
                    writer.BaseStream.Position = ePos = prevAggregationMeta._Position + (prevAggregationMeta._ElementLength * prevAggregationMeta._ElementCount);

                    object low = GetAbsoluteMax(type);
                    object high = GetAbsoluteMin(type);
                    object tmp = 0;

                    for (long i = 0; i < count; i++)
                    {
                        if (level == 1)
                        {
                            // Each raw element is read as a max followed by a min, so one level-0
                            // element takes two values from the file while count is still the
                            // lower level's element count.
                            byte[] maxValue = reader.ReadBytes(byteLength);
                            byte[] minValue = reader.ReadBytes(byteLength);
                            object maxVal = GetValue(maxValue, type);
                            object minVal = GetValue(minValue, type);
                            if (i == 0)
                            {
                                low = minVal;
                                high = maxVal;
                                // The block's first value is taken from the max of its first
                                // element.
                                tmp = maxVal;
                            }

                            low = UpdateMin(minVal, low, type);
                            high = UpdateMax(maxVal, high, type);
                            if (i != 0 && i % factor == 0 || i == count - 1)
                            {
                                writer.Write(GetBytes(tmp, type));
                                writer.Write(GetBytes(low, type));
                                writer.Write(GetBytes(high, type));

                                // The next block is seeded with the closing element's min and max,
                                // in the same way as in AggregateLevel.
                                low = minVal;
                                high = maxVal;
                                tmp = maxVal;
                                elementCount++;
                            }
                        }
                        else
                        {
                            byte[] firstValue = reader.ReadBytes(byteLength);
                            byte[] secondValue = reader.ReadBytes(byteLength);
                            byte[] thirdValue = reader.ReadBytes(byteLength);

                            object tmpVal = GetValue(firstValue, type);
                            object _low = GetValue(secondValue, type);
                            object _high = GetValue(thirdValue, type);

                            if (i == 0)
                            {
                                low = _low;
                                high = _high;
                                tmp = tmpVal;
                            }

                            low = UpdateMin(_low, low, type);
                            high = UpdateMax(_high, high, type);
                            if (i != 0 && i % factor == 0 || i == count - 1)
                            {
                                writer.Write(GetBytes(tmp, type));
                                writer.Write(GetBytes(low, type));
                                writer.Write(GetBytes(high, type));

                                low = _low;
                                high = _high;
                                tmp = tmpVal;
                                elementCount++;
                            }
                        }
                    }
                }

                ChannelMeta.Data.Aggr.AggrData aggregationMeta = new ChannelMeta.Data.Aggr.AggrData
                {
                    _Level = level,
                    _Position = ePos,
                    _Unit = CommonUtility.GetAggregionUnit(meta._Data._Aggr._Factor, level),
                    _ElementCount = elementCount,
                    _ElementLength = meta._Data._ValueLength * 3
                };

                if (meta._Data._Aggr._List.Exists(x => x._Level.Equals(level)))
                {
                    int index = meta._Data._Aggr._List.FindIndex(x => x._Level.Equals(level));
                    meta._Data._Aggr._List[index] = aggregationMeta;
                }
                else
                {
                    meta._Data._Aggr._List.Add(aggregationMeta);
                }
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Decodes one value of the named type from the start of bytes with BitConverter, so byte
        /// order follows the machine. The result is boxed as exactly that type, which the unboxing
        /// casts in UpdateMin, UpdateMax and GetBytes rely on. A shorter array, such as ReadBytes
        /// returns at end of file, makes BitConverter throw, and an unknown type name throws
        /// InvalidDataException.
        /// </summary>
        private object GetValue(byte[] bytes, string type)
        {
            object obj = null;

            switch (type)
            {
                case "FLOAT":
                    obj = BitConverter.ToSingle(bytes, 0);
                    break;
                case "DOUBLE":
                    obj = BitConverter.ToDouble(bytes, 0);
                    break;
                case "SHORT":
                    obj = BitConverter.ToInt16(bytes, 0);
                    break;
                case "USHORT":
                    obj = BitConverter.ToUInt16(bytes, 0);
                    break;
                case "INT":
                    obj = BitConverter.ToInt32(bytes, 0);
                    break;
                case "UINT":
                    obj = BitConverter.ToUInt32(bytes, 0);
                    break;
                case "LONG":
                    obj = BitConverter.ToInt64(bytes, 0);
                    break;
                case "ULONG":
                    obj = BitConverter.ToUInt64(bytes, 0);
                    break;
                default:
                    throw new InvalidDataException("Data.Type is not supported.");
            }

            return obj;
        }

        /// <summary>
        /// Returns whichever boxed value is smaller, keeping value on a tie. Both values must be
        /// boxed as exactly the named type, or the cast throws InvalidCastException; a null for
        /// either throws InvalidDataException.
        /// </summary>
        private object UpdateMin(object value, object min, string type)
        {
            if (value == null || min == null)
                throw new InvalidDataException("Data.Type is not supported.");

            object obj = null;

            switch (type)
            {
                case "FLOAT":
                    obj = (float)value <= (float)min ? value : min;
                    break;
                case "DOUBLE":
                    obj = (double)value <= (double)min ? value : min;
                    break;
                case "SHORT":
                    obj = (short)value <= (short)min ? value : min;
                    break;
                case "USHORT":
                    obj = (ushort)value <= (ushort)min ? value : min;
                    break;
                case "INT":
                    obj = (int)value <= (int)min ? value : min;
                    break;
                case "UINT":
                    obj = (uint)value <= (uint)min ? value : min;
                    break;
                case "LONG":
                    obj = (long)value <= (long)min ? value : min;
                    break;
                case "ULONG":
                    obj = (ulong)value <= (ulong)min ? value : min;
                    break;
                default:
                    throw new InvalidDataException("Data.Type is not supported.");
            }

            return obj;
        }

        /// <summary>
        /// Mirror of UpdateMin: the larger value wins, and a tie keeps value.
        /// </summary>
        private object UpdateMax(object value, object max, string type)
        {
            if (value == null || max == null)
                throw new InvalidDataException("Data.Type is not supported.");

            object obj = null;

            switch (type)
            {
                case "FLOAT":
                    obj = (float)value >= (float)max ? value : max;
                    break;
                case "DOUBLE":
                    obj = (double)value >= (double)max ? value : max;
                    break;
                case "SHORT":
                    obj = (short)value >= (short)max ? value : max;
                    break;
                case "USHORT":
                    obj = (ushort)value >= (ushort)max ? value : max;
                    break;
                case "INT":
                    obj = (int)value >= (int)max ? value : max;
                    break;
                case "UINT":
                    obj = (uint)value >= (uint)max ? value : max;
                    break;
                case "LONG":
                    obj = (long)value >= (long)max ? value : max;
                    break;
                case "ULONG":
                    obj = (ulong)value >= (ulong)max ? value : max;
                    break;
                default:
                    throw new InvalidDataException("Data.Type is not supported.");
            }

            return obj;
        }

        /// <summary>
        /// Lowest value of each type, used as the starting high; for FLOAT and DOUBLE this is the
        /// most negative finite value.
        /// </summary>
        private object GetAbsoluteMin(string type)
        {
            object obj = null;

            switch (type)
            {
                case "FLOAT":
                    obj = float.MinValue;
                    break;
                case "DOUBLE":
                    obj = double.MinValue;
                    break;
                case "SHORT":
                    obj = short.MinValue;
                    break;
                case "USHORT":
                    obj = ushort.MinValue;
                    break;
                case "INT":
                    obj = int.MinValue;
                    break;
                case "UINT":
                    obj = uint.MinValue;
                    break;
                case "LONG":
                    obj = long.MinValue;
                    break;
                case "ULONG":
                    obj = ulong.MinValue;
                    break;
                default:
                    throw new InvalidDataException("Data.Type is not supported.");
            }

            return obj;
        }

        /// <summary>
        /// Highest value of each type, used as the starting low.
        /// </summary>
        private object GetAbsoluteMax(string type)
        {
            object obj = null;

            switch (type)
            {
                case "FLOAT":
                    obj = float.MaxValue;
                    break;
                case "DOUBLE":
                    obj = double.MaxValue;
                    break;
                case "SHORT":
                    obj = short.MaxValue;
                    break;
                case "USHORT":
                    obj = ushort.MaxValue;
                    break;
                case "INT":
                    obj = int.MaxValue;
                    break;
                case "UINT":
                    obj = uint.MaxValue;
                    break;
                case "LONG":
                    obj = long.MaxValue;
                    break;
                case "ULONG":
                    obj = ulong.MaxValue;
                    break;
                default:
                    throw new InvalidDataException("Data.Type is not supported.");
            }

            return obj;
        }

        /// <summary>
        /// Inverse of GetValue: encodes the boxed value in machine byte order at the width of the
        /// named type, so written records read back the same way.
        /// </summary>
        private byte[] GetBytes(object value, string type)
        {
            byte[] bytes = null;

            switch (type)
            {
                case "FLOAT":
                    bytes = BitConverter.GetBytes((float)value);
                    break;
                case "DOUBLE":
                    bytes = BitConverter.GetBytes((double)value);
                    break;
                case "SHORT":
                    bytes = BitConverter.GetBytes((short)value);
                    break;
                case "USHORT":
                    bytes = BitConverter.GetBytes((ushort)value);
                    break;
                case "INT":
                    bytes = BitConverter.GetBytes((int)value);
                    break;
                case "UINT":
                    bytes = BitConverter.GetBytes((uint)value);
                    break;
                case "LONG":
                    bytes = BitConverter.GetBytes((long)value);
                    break;
                case "ULONG":
                    bytes = BitConverter.GetBytes((ulong)value);
                    break;
                default:
                    throw new InvalidDataException("Data.Type is not supported.");
            }

            return bytes;
        }

        /// <summary>
        /// Dumps every level listed in _Aggr._List, reading the file from the start without
        /// seeking, so the list order must match the order of the levels in the file. Level 0 rows
        /// carry one value and other levels three, and each row is labelled level-index.
        /// </summary>
        private void ConvertToCsv(ChannelMeta meta, string wave, string csv)
        {
            using (FileStream readerSt = new FileStream(wave, FileMode.Open, FileAccess.Read)) 
            using (BinaryReader reader = new BinaryReader(readerSt))
            using (FileStream writerSt = new FileStream(csv, FileMode.Create, FileAccess.Write))
            using (StreamWriter writer = new StreamWriter(writerSt))
            {
                for (int i = 0, len = meta._Data._Aggr._List.Count; i < len; i++)
                {
                    ChannelMeta.Data.Aggr.AggrData aggrData = meta._Data._Aggr._List[i];
                    int level = aggrData._Level;
                    for (long j = 0, count = aggrData._ElementCount; j < count; j++)
                    {
                        if (level == 0)
                        {
                            // Every value here is decoded as an 8-byte double, whatever the
                            // channel's _ValueType.
                            double value = BitConverter.ToDouble(reader.ReadBytes(8), 0);
                            string text = $"{level}-{j},{value}";
                            writer.WriteLine(text);
                        }
                        else
                        {
                            byte[] valueFirstBytes = reader.ReadBytes(8);
                            byte[] valueLowBytes = reader.ReadBytes(8);
                            byte[] valueHighBytes = reader.ReadBytes(8);

                            double valueFirst = BitConverter.ToDouble(valueFirstBytes, 0);
                            double valueLow = BitConverter.ToDouble(valueLowBytes, 0);
                            double valueHigh = BitConverter.ToDouble(valueHighBytes, 0);
                            // The three columns follow the stored order (first, low, high).
                            string text = $"{level}-{j},{valueFirst},{valueLow},{valueHigh}";
                            writer.WriteLine(text);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Aggregates channels that share one data file through the static ChannelSameIO state. It
        /// opens once, reads the file row by row, writes each channel's value, flushes after each
        /// row, then closes. Returns false when opening fails, a row cannot be read or anything
        /// throws. metaFile is rewritten from the converted list once the row loop ends, even after
        /// a failed ReadLine.
        /// </summary>
        private bool AggregateSame(List<ChannelMeta> metaList, string metaFile)
        {
            bool ret = true;

            // Posted once before any work, with identifier -1 and progress 0 of 100.
            base.RaiseProgressChangedEvent(new ProgressWithIdentifierEventArgs(-1, 0, 100));

            try
            {
                // A JSON round trip turns the ChannelMeta list into new ChannelMetaData objects;
                // these objects, not metaList, are updated and saved at the end.
                List<ChannelMetaData> metaDataList = BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Deserialize<List<ChannelMetaData>>(BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.Serialize(metaList));
                // Only the first item's paths are used to open the shared file; the loop below
                // then gives every item the same root and file.
                metaDataList[0].ChannelDataRoot = Path.GetDirectoryName(metaFile);
                metaDataList[0].ChannelDataFile = Path.Combine(metaDataList[0].ChannelDataRoot, metaList[0]._Data._Direct._DataFileName);

                if (ChannelSameIO.AggregateOpen(metaDataList[0]) == false)
                    return false;

                string root_path = Path.GetDirectoryName(metaFile);
                string data_path = Path.Combine(metaDataList[0].ChannelDataRoot, metaList[0]._Data._Direct._DataFileName);

                // The row count is read once from the first channel before the loop, so the
                // _Data._Count increments below do not change how many rows are read.
                long rowCount = metaList[0]._Data._Count;

                metaDataList.ForEach(item =>
                {
                    item.ChannelDataRoot = root_path;
                    item.ChannelDataFile = data_path;
                    item.InitializeAggregate();
                });

                for (long i = 0; i < rowCount; ++i)
                {
                    // A failed read ends the loop with a false result, but the reader is still
                    // closed and the metadata is still saved.
                    if (ChannelSameIO.ReadLine() == false)
                    {
                        ret = false;
                        break;
                    }

                    foreach (ChannelMetaData item in metaDataList)
                    {
                        double value = ChannelSameIO.ReadCHValue(item, 0);
                        item.WriteValue(value);
                        item._Data._Count += 1;
                        // Counts grow by one per row for every channel, with raw level 0 kept as
                        // entry 0 of _Aggr._List.
                        item._Data._Aggr._List[0]._ElementCount++;
                    }

                    // Flushed once per row, after every channel has written its value for that
                    // row.
                    ChannelSameIO.WriteAggrFlush();
                }

                ChannelSameIO.Close();
                BRILAVEL.GENNECT.One.Common.Utilities.Serializer.JsonSerializer.SerializeToFile(metaFile, metaDataList);
            }
            catch (Exception)
            {
                // On an exception, ChannelSameIO.Close and the metadata save are both skipped.
                return false;
            }

            return ret;
        }
    }
}
