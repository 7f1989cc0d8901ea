/*
 * Builds OxyPlot-ready series for one channel over a visible x-range. A ChannelMeta and a base
 * directory locate the channel's binary data file. Aggregate picks the last listed aggregation
 * level whose unit is below the raw samples per pixel, then reads that level's elements through
 * the nested WaveFileIO reader. The reader replaces special raw codes with their plot values and
 * applies channel scaling. The results go into a dictionary of named lists as points, NaN gap
 * markers or boxes. Two lazily built special-value tables decide where lines break and which boxes
 * are hidden, and the helper methods convert between raw sample indices, element indices, DateTime
 * axis values and trigger-relative seconds.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Tables;
using DataBox = BRILAVEL.GENNECT.One.TimeSeries.Common.DataBox;
using OxyPlot;
using OxyPlot.Axes;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model
{
    /// <summary>
    /// Base for channel previews: subclasses pass metadata and directory through the protected
    /// constructor, and the members read both on every call, except the two special-value tables,
    /// which are cached on first read and are not rebuilt when Meta is replaced later.
    /// </summary>
    public class ChannelPreviewBase
    {
        #region Field

        #region Pulibc
        #region Model.ChannelMeta
        /// <summary>
        /// Read without null checks throughout the class, so it must be set before any member that
        /// uses metadata is called.
        /// </summary>
        private ChannelMeta mMeta;
        public ChannelMeta Meta { get { return mMeta; } set { mMeta = value; } }
        /// <summary>
        /// Root folder of the data; the file read is TimeSeriesDir / _Data._Dir / channel _Id /
        /// ImportConstant.ChannelDataFileName.
        /// </summary>
        public string TimeSeriesDir { get; private set; } 
        #endregion
        #endregion
        #region Private
        /// <summary>
        /// Cache behind SpeccialValuesPlot; null means not built yet, and once set it stays for the
        /// object's lifetime.
        /// </summary>
        private Dictionary<string, string> specialPlotValues;
        /// <summary>
        /// Cache behind SpecialMetaRawValues, with the same rule: null until first successful
        /// build, never rebuilt afterwards.
        /// </summary>
        private Dictionary<object, string> specialMetaRawValues;
        #endregion
        #endregion

        #region Property
        /// <summary>
        /// Maps the plot value text of each special value, found by its name in
        /// Constant.TimeSeriesSpecialValueDictReverse, to that name, so values that WaveFileIO has
        /// already replaced can be recognised again by GetTimeSeriesValueType.
        /// </summary>
        public Dictionary<string,string> SpeccialValuesPlot
        {
            get
            {
                try
                {
                    if (specialPlotValues == null)
                    {
                        if (mMeta._SpecialValues.Count > 0)
                        {
                            // ToDictionary throws if two raw codes share one name, which gives a
                            // duplicate key, or if a name has no reverse entry; the catch then
                            // returns the raw-keyed _SpecialValues without caching, so each later
                            // read repeats the attempt.
                            specialPlotValues =
                                mMeta._SpecialValues.ToDictionary(kv => Constant.TimeSeriesSpecialValueDictReverse[kv.Value], kv => kv.Value);
                        }
                        else
                        {
                            // The empty case stores the very same instance, not a copy, so
                            // anything added to _SpecialValues afterwards is visible here too.
                            specialPlotValues = mMeta._SpecialValues;
                        }
                    }
                    return specialPlotValues;
                }
                catch (Exception ex)
                {
                    // If _SpecialValues itself is null, the Count access throws and this fallback
                    // returns null.
                    return mMeta._SpecialValues;
                }
            }
        }
        /// <summary>
        /// Parses each raw special key into the CLR type named by _Data._ValueType and boxes it,
        /// because a Dictionary&lt;object,string&gt; key only matches a boxed value of the same
        /// type: boxed short 5 and boxed int 5 are different keys. Keys that do not parse in that
        /// type are dropped, for example "-1" under "USHORT" or "3.0" under any integer type.
        /// </summary>
        public Dictionary<object,string> SpecialMetaRawValues
        {
            get
            {
                try
                {
                    if(specialMetaRawValues==null)
                    {
                        if (Meta._SpecialValues.Count > 0)
                        {
                            if (Meta._Data._ValueType == "DOUBLE")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (var keyValue in Meta._SpecialValues.Keys.ToList())
                                {
                                    double val;
                                    // Float style with invariant culture accepts exponent text
                                    // such as "1.5E+10" whatever the user's decimal separator.
                                    if(double.TryParse(keyValue,NumberStyles.Float,CultureInfo.InvariantCulture,out val))
                                    {
                                        specialMetaRawValues[val]= Meta._SpecialValues[keyValue];
                                    }
                                }
                            }
                            else if (Meta._Data._ValueType == "FLOAT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (var keyValue in Meta._SpecialValues.Keys.ToList())
                                {
                                    float val;
                                    if (float.TryParse(keyValue, NumberStyles.Float, CultureInfo.InvariantCulture, out val))
                                    {
                                        specialMetaRawValues[val] = Meta._SpecialValues[keyValue];
                                    }
                                }
                            }
                            else if (Meta._Data._ValueType == "SHORT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (var keyValue in Meta._SpecialValues.Keys.ToList())
                                {
                                    short val;
                                    // Integer style rejects decimal points and exponents, so only
                                    // plain whole-number keys survive for the integer types.
                                    if (short.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                                    {
                                        specialMetaRawValues[val] = Meta._SpecialValues[keyValue];
                                    }
                                }
                            }
                            else if (Meta._Data._ValueType == "USHORT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (var keyValue in Meta._SpecialValues.Keys.ToList())
                                {
                                    ushort val;
                                    if (ushort.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                                    {
                                        specialMetaRawValues[val] = Meta._SpecialValues[keyValue];
                                    }
                                }
                            }
                            else if (Meta._Data._ValueType == "INT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (var keyValue in Meta._SpecialValues.Keys.ToList())
                                {
                                    int val;
                                    if (int.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                                    {
                                        specialMetaRawValues[val] = Meta._SpecialValues[keyValue];
                                    }
                                }
                            }
                            else if (Meta._Data._ValueType == "UINT")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (var keyValue in Meta._SpecialValues.Keys.ToList())
                                {
                                    uint val;
                                    if (uint.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                                    {
                                        specialMetaRawValues[val] = Meta._SpecialValues[keyValue];
                                    }
                                }
                            }
                            else if (Meta._Data._ValueType == "LONG")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (var keyValue in Meta._SpecialValues.Keys.ToList())
                                {
                                    long val;
                                    if (long.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                                    {
                                        specialMetaRawValues[val] = Meta._SpecialValues[keyValue];
                                    }
                                }
                            }
                            else if (Meta._Data._ValueType == "ULONG")
                            {
                                specialMetaRawValues = new Dictionary<object, string>();
                                foreach (var keyValue in Meta._SpecialValues.Keys.ToList())
                                {
                                    ulong val;
                                    if (ulong.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                                    {
                                        specialMetaRawValues[val] = Meta._SpecialValues[keyValue];
                                    }
                                }
                            }
                            else
                            {
                                // Any type name outside the eight handled ones yields an empty
                                // table, which is cached like a filled one.
                                specialMetaRawValues = new Dictionary<object, string>();
                            }
                        }
                        else
                        {
                            // No special values at all also caches an empty table, so later reads
                            // skip the parsing.
                            specialMetaRawValues = new Dictionary<object, string>();
                        }
                    }
                    return specialMetaRawValues;
                }
                catch(Exception ex)
                {
                    // An exception returns a fresh empty table each time and leaves the cache
                    // null, so the next read tries to build it again.
                    return new Dictionary<object, string>();
                }
            }
        }
        #endregion

        /// <summary>
        /// Stores both arguments as given without checks; the special-value tables are built later,
        /// on first use.
        /// </summary>
        protected ChannelPreviewBase(ChannelMeta meta,string timeSeriesDir)
        {
            mMeta = meta;
            TimeSeriesDir = timeSeriesDir;
        }

        /// <summary>
        /// Converts one stored value to display units as value * _Rate + _Offset when _IsScaling is
        /// set, e.g. rate 0.5, offset 10 and value 4 give 12. With isCheckSpecial, a value matching
        /// a special code is replaced by that special's plot value and not scaled, and a type name
        /// outside the switch returns the value unchanged, without scaling.
        /// </summary>
        public double GetScaledValue(double value,bool isCheckSpecial=false)
        {
            if (isCheckSpecial)
            {
                switch (Meta._Data._ValueType)
                {
                    case "DOUBLE":
                    case "FLOAT":
                        {
                            double rawValue = value;
                            // FLOAT values are narrowed to float before formatting so the text
                            // matches how a float code is written; 0.1f widened to double would
                            // format with extra digits and miss a "0.1" key.
                            var aa = Meta._Data._ValueType == "FLOAT"
                                ? ((float)rawValue).ToString("G", CultureInfo.InvariantCulture)
                                : rawValue.ToString("G", CultureInfo.InvariantCulture);
                            // Floating codes are matched as text against the raw-keyed
                            // _SpecialValues, so a key written in another form, such as "1e10"
                            // against "1E+10", does not match.
                            if (Meta._SpecialValues.ContainsKey(aa))
                            {
                                // The special's name is mapped back to its plot value through
                                // Constant.TimeSeriesSpecialValueDictReverse; a name missing there
                                // throws KeyNotFoundException out of this method.
                                value = double.Parse(Constant.TimeSeriesSpecialValueDictReverse[Meta._SpecialValues[aa]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (Meta._Value._Scaling._IsScaling)
                                {
                                    value = rawValue * Meta._Value._Scaling._Rate + Meta._Value._Scaling._Offset;
                                }
                                else
                                {
                                    value = rawValue;
                                }
                            }

                        }
                        break;
                    case "SHORT":
                    case "USHORT":
                    case "INT":
                    case "UINT":
                    case "LONG":
                    case "ULONG":
                        {
                            // The lookup key is boxed as the type that matches _ValueType, the
                            // same key type that SpecialMetaRawValues holds.
                            var aa = (long)value;
                            // aa is the input truncated toward zero, so 3.9 is both looked up and
                            // scaled as 3.
                            var rawKey = GetRawKey(aa);
                            if (SpecialMetaRawValues.ContainsKey(rawKey))
                            {
                                value = double.Parse(Constant.TimeSeriesSpecialValueDictReverse[SpecialMetaRawValues[rawKey]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (Meta._Value._Scaling._IsScaling)
                                {
                                    // The integer path scales the truncated value, so any fraction
                                    // in the input is lost even when no special matches.
                                    value = aa * Meta._Value._Scaling._Rate + Meta._Value._Scaling._Offset;
                                }
                                else
                                {
                                    value = aa;
                                }
                            }

                        }
                        break;
                }
                // A _ValueType not named in the switch reaches here with value untouched.
                return value;
            }
            else
            {
                // Without the special check every type is scaled the same way, and a special code
                // is scaled like ordinary data.
                if (Meta._Value._Scaling._IsScaling)
                {
                    value = value * Meta._Value._Scaling._Rate + Meta._Value._Scaling._Offset;
                }
                return value;
            }
            
        }

        /// <summary>
        /// Boxes the truncated value in the CLR type named by _ValueType, matching how
        /// SpecialMetaRawValues boxed its keys; LONG and any unlisted name stay long. In the
        /// default unchecked context an out-of-range value keeps only its low bits, e.g. 70000 as
        /// short becomes 4464.
        /// </summary>
        private object GetRawKey(long value)
        {
            switch (Meta._Data._ValueType)
            {
                case "SHORT": return (short)value;
                case "USHORT": return (ushort)value;
                case "INT": return (int)value;
                case "UINT": return (uint)value;
                case "ULONG": return (ulong)value;
                default: return value;
            }
        }

        // LINE, TOP, STEP...
        #region Method

        #region Public
        #region Aggregate_Enveloper
        public Dictionary<string, List<object>> Aggregate(bool isAbsX,double minX_Required, double maxX_Required, int width_Pixel, bool isRelativeZeroPosTrig)
        {
            // Area plot types go to Aggregate_Envelope_MaxMin instead. Every other type gets a
            // dictionary that always holds the five keys top, step, box, area_max and area_min, of
            // which this call fills at most one: step or top for raw data, box for aggregated
            // levels.
            if (mMeta._PlotType == "LINE_AREA" || mMeta._PlotType == "STEP_AREA_LOG"|| mMeta._PlotType == "STEP_AREA_ANA") { return Aggregate_Envelope_MaxMin(isAbsX, minX_Required, maxX_Required, width_Pixel, isRelativeZeroPosTrig); }

            #region Common
            string dirName = mMeta._Data._Id;
            long timeStart = mMeta._Time._Start;
            long timeStop = mMeta._Time._Stop;
            double timeInterval = mMeta._Time._Interval._Interval;
            // factor is passed to CommonUtility.GetAggregionUnit to get how many raw samples one
            // element of a level spans, as the index * unitSearch and index / unit conversions
            // below use it.
            int factor = mMeta._Data._Aggr._Factor;
            int maxLevel = mMeta._Data._Aggr._MaxLevel;
            string chdatfile = string.Empty;
            long dataPositon = 0;
            long minIndex = 0;
            long maxIndex = 0;
            #endregion

            // 戻り値
            var dicAggr = new Dictionary<string, List<object>>()
            {
                { "top",new List<object>() },
                { "step",new List<object>() },
                { "box",new List<object>() },
                { "area_max",new List<object>() },
                { "area_min",new List<object>() },
            };

            #region Special Values
            // Values below this threshold cannot be special plot values, so GetTimeSeriesValueType
            // skips the text lookup for them; with no specials it is double.MaxValue.
            var spVal = GetSpecialValueThreshold();
            #endregion

            #region Check Plot

            // minIndex and maxIndex come back as raw sample indices within 0 to _Count - 1; an
            // empty, reversed or non-overlapping window returns the five empty lists.
            if (!IsPlotRequired(isAbsX, minX_Required, maxX_Required, out minIndex, out maxIndex, isRelativeZeroPosTrig)) 
            {
                return dicAggr; 
            }

            #endregion

            #region Search File Position
            // Raw samples per display pixel, e.g. a 10 s relative window at 0.001 s interval is
            // 10000 samples, and over 1000 pixels that is 10.
            long unitRequired = GetAggrUnit_Required(isAbsX, minX_Required, maxX_Required);
            // With list units 1, 10, 100 for levels 0, 1, 2 and 10 required, this gives level 0,
            // because the walk stops at the first unit that is not below 10.
            int levelSearch = GetAggrLevel_ForSearch(unitRequired);
            long unitSearch = CommonUtility.GetAggregionUnit(factor, levelSearch);
            // Elements of the chosen level per pixel; 1 or less lets each element get its own
            // point, more makes the loops below merge elements by pixel column.
            long unitAdditional = GetAggrUnit_Additional(factor, unitRequired, levelSearch);

            chdatfile = Path.Combine(TimeSeriesDir, Meta._Data._Dir, Meta._Id, ImportConstant.ChannelDataFileName);
            // ファイル位置(tmpファイルは0)
            dataPositon = GetAggrPosition(levelSearch);
            // A missing file and a level absent from _Aggr._List (position -1) both end with empty
            // lists, and the level check also guarantees that GetAggrMaxIndex below finds its list
            // entry.
            if (!File.Exists(chdatfile)) 
            {
                return dicAggr; 
            }
            if (dataPositon < 0) 
            {
                return dicAggr; 
            }
            #endregion

            #region Search Index

            // ファイル中のx軸の最小値がconvert基準から何個目のデータに位置するか
            long fileDataIndexMin = GetAggrMinIndex(factor, levelSearch, minIndex);
            // Sample indices divided by the level unit become element indices, e.g. samples 2500
            // to 7499 at unit 100 are elements 25 to 74, with the upper end capped at the level's
            // last element.
            long fileDataIndexMax = GetAggrMaxIndex(factor, levelSearch, maxIndex);

            // Pixels per element over the read range: elements 0 to 999 across 100 pixels give
            // about 0.1001, so (long)(index * unitScale) steps once every ten elements and marks
            // pixel column boundaries.
            double unitScale = GetAggrUnit_Scale(fileDataIndexMin, fileDataIndexMax, width_Pixel);
            #endregion

            #region Read File
            // WaveFileIO returns values already scaled, with special codes replaced by plot
            // values, so spVal and SpeccialValuesPlot below compare against plot values, not raw
            // codes.
            using (WaveFileIO chdat = new WaveFileIO(chdatfile,levelSearch,Meta._Data,Meta._Value,Meta._SpecialValues))
            {
                // These four describe the box being grown in the aggregated branch: its bottom,
                // its top, its first value and its left x.
                double minOld = double.MaxValue;
                double maxOld = double.MinValue;
                double aOld = 0d;
                double xOld = 0d;

                // Level 0 or below holds raw samples of one _ValueLength-byte value each; higher
                // levels hold three values per element.
                if (levelSearch <= 0) //光学へのパフォーマンス対応を追加 第30回ベータ確認会（2015.7.10）機能081
                {
                    //fixed for v2.2.2 bug no.70
                    long OLD_unitPositionInPixel = 0L;
                    // minMax is the running range of the current pixel column, [0] lowest and [1]
                    // highest, kept by CompressX.
                    double[] minMax = new double[2];

                    CompressX compreY = new CompressX();
                    // Pixel column of the first element; a column is finished when (long)(index *
                    // unitScale) differs from this.
                    OLD_unitPositionInPixel = (long)(fileDataIndexMin * unitScale);

                    List<object> whitchlist = null;
                    // STEP plots fill the step list and every other type here fills top; the list
                    // is picked once per call.
                    if (mMeta._PlotType == "STEP")
                    {
                        whitchlist = dicAggr["step"];
                    }
                    else
                    {
                        whitchlist = dicAggr["top"];
                    }

                    // Byte offset = level block start + _ValueLength * first element; Seek also
                    // loads the first read buffer.
                    dataPositon += (Meta._Data._ValueLength * fileDataIndexMin);
                    chdat.Seek(dataPositon);
                    
                    // SpeccialActions Init
                    TimeSeriesValueType OLD_Spcialed2 = TimeSeriesValueType.Normal;
                    // Both ends are inclusive. OLD_Spcialed2 holds the type of the previous point,
                    // or of the last written column's max, and starts Normal so the first point
                    // needs no gap.
                    for (long index = fileDataIndexMin; index <= fileDataIndexMax; index++)
                    {
                        //  ファイル
                        double v = chdat.ReadDouble();

                        // Element index times unitSearch gives the raw sample index that
                        // GetDoubleX expects, so x is that of the element's first sample.
                        double printX = GetDoubleX(isAbsX, index * unitSearch, isRelativeZeroPosTrig);

                        if (unitAdditional<=1)
                        {
                            var act = GetTimeSeriesValueType(v, spVal);

                            // 前
                            if (OLD_Spcialed2 != TimeSeriesValueType.Special 
                                && act != TimeSeriesValueType.Special)
                            {
                                whitchlist.Add(new DataPoint(printX, v));
                            }
                            else
                            {
                                // If the previous or current point is special, a
                                // DataPoint.Undefined (NaN coordinates, which OxyPlot line series
                                // skip, splitting the line) goes before the current point, so no
                                // segment joins a special value to a neighbour.
                                whitchlist.Add(DataPoint.Undefined);
                                whitchlist.Add(new DataPoint(printX, v));
                            }
                            OLD_Spcialed2 = act;
                        }
                        else
                        {
                            var act = GetTimeSeriesValueType(v, spVal);

                            // スペシャルアクション 前
                            if (index == fileDataIndexMin)
                            {
                                // The first element opens the first column with min = max = its
                                // value.
                                compreY.Reset(v, minMax);
                            }

                            //fixed for v2.2.2 bug no.70
                            if (OLD_unitPositionInPixel != (long)(index * unitScale))
                            {
                                // A new pixel column starts at this element, so the finished
                                // column is written at the x of the previous element, its last
                                // member, as a min point then a max point, forming one vertical
                                // stroke.
                                double printXOLD = GetDoubleX(isAbsX, (index - 1) * unitSearch, isRelativeZeroPosTrig);

                                // スペシャルアクション 前
                                var act0 = GetTimeSeriesValueType(minMax[0], spVal);
                                var act1 = GetTimeSeriesValueType(minMax[1], spVal);
                                // If the column's own min or max is a special plot value, each of
                                // its two points is followed by a gap so neither joins anything.
                                if (
                                    act0 != TimeSeriesValueType.Special &&
                                    act1 != TimeSeriesValueType.Special
                                    )
                                {
                                    // Otherwise the gap depends on the previous column's max type
                                    // and the current element's type: a gap after the stroke when
                                    // exactly one of them is special, none when both or neither
                                    // are.
                                    if (
                                        OLD_Spcialed2 != TimeSeriesValueType.Special &&
                                        act != TimeSeriesValueType.Special
                                        )
                                    {
                                        whitchlist.Add(new DataPoint(printXOLD, minMax[0]));
                                        whitchlist.Add(new DataPoint(printXOLD, minMax[1]));
                                    }
                                    else if (
                                        OLD_Spcialed2 == TimeSeriesValueType.Special &&
                                        act != TimeSeriesValueType.Special
                                        )
                                    {
                                        // 前までスペシャル
                                        whitchlist.Add(new DataPoint(printXOLD, minMax[0]));
                                        whitchlist.Add(new DataPoint(printXOLD, minMax[1]));
                                        whitchlist.Add(DataPoint.Undefined);
                                    }
                                    else if (
                                        act == TimeSeriesValueType.Special &&
                                        OLD_Spcialed2 != TimeSeriesValueType.Special
                                        )
                                    {
                                        // 後スペシャル
                                        whitchlist.Add(new DataPoint(printXOLD, minMax[0]));
                                        whitchlist.Add(new DataPoint(printXOLD, minMax[1]));
                                        whitchlist.Add(DataPoint.Undefined);
                                    }
                                    else
                                    {
                                        whitchlist.Add(new DataPoint(printXOLD, minMax[0]));
                                        whitchlist.Add(new DataPoint(printXOLD, minMax[1]));
                                    }
                                }
                                else
                                {
                                    // 最小が特殊値
                                    whitchlist.Add(new DataPoint(printXOLD, minMax[0]));
                                    whitchlist.Add(DataPoint.Undefined);
                                    whitchlist.Add(new DataPoint(printXOLD, minMax[1]));
                                    whitchlist.Add(DataPoint.Undefined);
                                }
                                // The next column compares against the type of this column's max.
                                OLD_Spcialed2 = act1;

                                // スペシャルアクション 後
                                compreY.Reset(v, minMax);

                                // The current element has already opened the new column, so it
                                // counts toward the next stroke, and its pixel becomes the new
                                // reference.
                                OLD_unitPositionInPixel = (long)(index * unitScale);
                            }
                            else
                            {
                                // スペシャルアクション 後
                                compreY.SetMinMax(v, minMax);
                            }

                        }
                    }
                }
                else
                {
                    // 圧縮ファイルの場合
                    dataPositon += (Meta._Data._ValueLength * 3 * fileDataIndexMin);
                    // Aggregated levels store three values per element, so the offset steps by 3 *
                    // _ValueLength per element, and the three ReadDouble calls below consume them
                    // in stored order.
                    chdat.Seek(dataPositon);
                    for (long index = fileDataIndexMin; index <= fileDataIndexMax; index++)
                    {
                        //  ファイル
                        double vA = chdat.ReadDouble();
                        double vI = chdat.ReadDouble();
                        double vS = chdat.ReadDouble();

                        // The first value becomes the box's V, the second its bottom Y and the
                        // third its top, as Height = third - second.
                        double dPrintX = GetDoubleX(isAbsX, index * unitSearch, isRelativeZeroPosTrig);

                        var acta = GetTimeSeriesValueType(vA, spVal);
                        var acti = GetTimeSeriesValueType(vI, spVal);
                        var acts = GetTimeSeriesValueType(vS, spVal);

                        // One zero-width box per element; a box touching any special value is kept
                        // with Show = false rather than dropped, so the box list keeps one entry
                        // per element.
                        if (unitAdditional <= 1)
                        {
                            // 一般
                            if (
                                acta == TimeSeriesValueType.Special ||
                                acti == TimeSeriesValueType.Special ||
                                acts == TimeSeriesValueType.Special
                                )
                            {
                                var aaa = new DataBox()
                                {
                                    X = dPrintX,
                                    Y = vI,
                                    Width = 0,
                                    Height = vS - vI,
                                    V = vA,
                                    Show = false
                                };
                                dicAggr["box"].Add(aaa);
                            }
                            else
                            {
                                var aaa = new DataBox()
                                {
                                    X = dPrintX,
                                    Y = vI,
                                    Width = 0,
                                    Height = vS - vI,
                                    V = vA,
                                    Show = true
                                };
                                dicAggr["box"].Add(aaa);
                            }
                        }
                        else
                        {
                            // The first element opens the first run.
                            if (index == fileDataIndexMin)
                            {
                                minOld = vI;
                                maxOld = vS;
                                aOld = vA;
                                xOld = dPrintX;
                            }

                            // A run of elements with identical bottom and top is merged into one
                            // box, closed when either changes or at the last element; bottoms 1,
                            // 1, 1, 2 close a three-element box when the fourth element is read.
                            if (minOld != vI || maxOld != vS || index == fileDataIndexMax)
                            {
                                // The closed box ends at the x of the previous element, so Width =
                                // that x minus the run's first x, and a one-element run gets width
                                // 0.
                                double dPrintOLD = GetDoubleX(isAbsX, (index - 1) * unitSearch, isRelativeZeroPosTrig);

                                acta = GetTimeSeriesValueType(aOld, spVal);
                                acti = GetTimeSeriesValueType(minOld, spVal);
                                acts = GetTimeSeriesValueType(maxOld, spVal);
                                // The types are recomputed from the stored run values, replacing
                                // those of the current element computed above.
                                if (
                                    acta == TimeSeriesValueType.Special ||
                                    acti == TimeSeriesValueType.Special ||
                                    acts == TimeSeriesValueType.Special
                                    )
                                {
                                    var aaa = new DataBox()
                                    {
                                        X = xOld,
                                        Y = minOld,
                                        Width = dPrintOLD - xOld,
                                        Height = maxOld - minOld,
                                        V = aOld,
                                        Show = false,
                                    };
                                    dicAggr["box"].Add(aaa);
                                }
                                else
                                {
                                    var aaa = new DataBox()
                                    {
                                        X = xOld,
                                        Y = minOld,
                                        Width = dPrintOLD - xOld,
                                        Height = maxOld - minOld,
                                        V = aOld,
                                        Show = true,
                                    };
                                    dicAggr["box"].Add(aaa);
                                }

                                // The current element opens the next run.
                                minOld = vI;
                                maxOld = vS;
                                aOld = vA;
                                xOld = dPrintX;
                            }

                        }
                    }

                }
            }
            #endregion

            // Lists this call did not fill stay empty but present, so callers can index any of the
            // five keys.
            return dicAggr;
        }

        /// <summary>
        /// Envelope variant of Aggregate for area plot types. Raw data holds two values per sample,
        /// read as upper then lower bound, which go to area_max and area_min. Aggregated levels are
        /// read and boxed as in Aggregate. The early empty returns, gap rules and pixel-column
        /// merging also follow Aggregate, with separate state for the upper and lower series.
        /// </summary>
        public Dictionary<string, List<object>> Aggregate_Envelope_MaxMin(bool isAbsX, double minX_Required, double maxX_Required, int width_Pixel, bool isRelativeZeroPosTrig)
        {
            #region Common
            string dirName = mMeta._Data._Id;
            long timeStart = mMeta._Time._Start;
            long timeStop = mMeta._Time._Stop;
            double timeInterval = mMeta._Time._Interval._Interval;
            int factor = mMeta._Data._Aggr._Factor;
            int maxLevel = mMeta._Data._Aggr._MaxLevel;
            string chdatfile = string.Empty;
            long dataPositon = 0;
            long minIndex = 0;
            long maxIndex = 0;
            #endregion

            // 戻り値
            var dicAggr = new Dictionary<string, List<object>>()
            {
                { "top",new List<object>() },
                { "step",new List<object>() },
                { "box",new List<object>() },
                { "area_max",new List<object>() },
                { "area_min",new List<object>() },
            };

            #region Special Values
            var spVal = GetSpecialValueThreshold();
            #endregion

            #region Check Plot
            if (!IsPlotRequired(isAbsX, minX_Required, maxX_Required, out minIndex, out maxIndex, isRelativeZeroPosTrig))
            {
                
                return dicAggr;
            }

            #endregion

            #region Search File Position
            long unitRequired = GetAggrUnit_Required(isAbsX, minX_Required, maxX_Required);
            int levelSearch = GetAggrLevel_ForSearch(unitRequired);
            long unitSearch = CommonUtility.GetAggregionUnit(factor, levelSearch);
            long unitAdditional = GetAggrUnit_Additional(factor, unitRequired, levelSearch);

            chdatfile = Path.Combine(TimeSeriesDir, Meta._Data._Dir, Meta._Id, ImportConstant.ChannelDataFileName);
            // ファイル位置(tmpファイルは0)
            dataPositon = GetAggrPosition(levelSearch);
            if (!File.Exists(chdatfile))
            {
                
                return dicAggr;
            }
            if (dataPositon < 0)
            {
                
                return dicAggr;
            }
            #endregion

            #region Search Index

            // ファイル中のx軸の最小値がconvert基準から何個目のデータに位置するか
            long fileDataIndexMin = GetAggrMinIndex(factor, levelSearch, minIndex);
            long fileDataIndexMax = GetAggrMaxIndex(factor, levelSearch, maxIndex);

            double unitScale = GetAggrUnit_Scale(fileDataIndexMin, fileDataIndexMax, width_Pixel);
            #endregion

            #region Read File
            using (WaveFileIO chdat = new WaveFileIO(chdatfile, levelSearch, Meta._Data, Meta._Value, Meta._SpecialValues))
            {
                double minOld = double.MaxValue;
                double maxOld = double.MinValue;
                double aOld = 0d;
                double xOld = 0d;

                if (levelSearch <= 0) //光学へのパフォーマンス対応を追加 第30回ベータ確認会（2015.7.10）機能081
                {
                    //fixed for v2.2.2 bug no.70
                    long OLD_unitPositionInPixel = 0L;
                    double[] minMax = new double[2];
                    // minMax tracks the column range of the upper values and minMaxArea that of
                    // the lower values, each through CompressX.
                    double[] minMaxArea = new double[2];

                    CompressX compreY = new CompressX();
                    OLD_unitPositionInPixel = (long)(fileDataIndexMin * unitScale);

                    List<object> whitchlist_max = null;
                    List<object> whitchlist_min = null;
                    whitchlist_max = dicAggr["area_max"];
                    whitchlist_min = dicAggr["area_min"];

                    // Two values per raw sample, so the offset steps by 2 * _ValueLength per
                    // element.
                    dataPositon += (Meta._Data._ValueLength * fileDataIndexMin * 2);
                    chdat.Seek(dataPositon);

                    // SpeccialActions Init
                    TimeSeriesValueType OLD_Spcialed2_max = TimeSeriesValueType.Normal;
                    TimeSeriesValueType OLD_Spcialed2_min = TimeSeriesValueType.Normal;
                    // The previous sample's bounds, compared with the current ones to detect a
                    // step change.
                    double OLD_v2_max=0;
                    double OLD_v2_min = 0;
                    // isEnd is true only before the first sample is handled, which suppresses the
                    // midpoint shift and the step riser for that sample.
                    bool isEnd = true;
                    double doubleX_Old = 0;
                    double printXPrev = 0;
                    for (long index = fileDataIndexMin; index <= fileDataIndexMax; index++)
                    {
                        //  ファイル
                        double v2_max = chdat.ReadDouble();
                        double v2_min = chdat.ReadDouble();

                        double printX = GetDoubleX(isAbsX, index * unitSearch, isRelativeZeroPosTrig);
                        doubleX_Old = printX;
                        // For step areas every sample after the first is drawn at the midpoint
                        // between the previous sample's x and its own, e.g. x 0, 1, 2 become 0,
                        // 0.5, 1.5; doubleX_Old keeps the unshifted x.
                        if(mMeta._PlotType== "STEP_AREA_LOG" || mMeta._PlotType== "STEP_AREA_ANA")
                        {
                            if(!isEnd)
                            {
                                printX = (printXPrev + doubleX_Old) / 2;
                            }
                        }
                        printXPrev = doubleX_Old;

                        if (unitAdditional <= 1)
                        {
                            var act_max = GetTimeSeriesValueType(v2_max, spVal);
                            var act_min = GetTimeSeriesValueType(v2_min, spVal);

                            // 上限
                            // 前
                            if (
                                OLD_Spcialed2_max != TimeSeriesValueType.Special &&
                                act_max != TimeSeriesValueType.Special
                                )
                            {
                                if (mMeta._PlotType == "STEP_AREA_LOG" || mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    // When the upper value changes, a point at the new x with the
                                    // old value comes first, giving a vertical riser: uppers 5, 5,
                                    // 7 at x 0, 1, 2 give (0,5), (0.5,5), (1.5,5), (1.5,7), then
                                    // (2,7) from the last-sample rule below.
                                    if (
                                        !isEnd && v2_max != OLD_v2_max
                                        )
                                    {
                                        whitchlist_max.Add(new DataPoint(printX, OLD_v2_max));
                                    }
                                }
                                whitchlist_max.Add(new DataPoint(printX, v2_max));
                                // The last sample adds a point at its true x so the final level
                                // reaches the end of the data.
                                if ((mMeta._PlotType == "STEP_AREA_LOG" || mMeta._PlotType == "STEP_AREA_ANA") && index == fileDataIndexMax)
                                {
                                    whitchlist_max.Add(new DataPoint(doubleX_Old, v2_max));
                                }
                            }
                            else
                            {
                                if (mMeta._PlotType == "STEP_AREA_LOG" || mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (
                                        !isEnd && v2_max != OLD_v2_max
                                        )
                                    {
                                        whitchlist_max.Add(new DataPoint(printX, OLD_v2_max));
                                    }
                                }
                                // A special on either side puts the NaN gap after any riser point
                                // and before the current point, as in Aggregate.
                                whitchlist_max.Add(DataPoint.Undefined);
                                whitchlist_max.Add(new DataPoint(printX, v2_max));
                                if (mMeta._PlotType == "STEP_AREA_LOG" || mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (index == fileDataIndexMax)
                                    {
                                        whitchlist_max.Add(new DataPoint(doubleX_Old, v2_max));
                                    }
                                }
                            }
                            // Upper and lower series keep separate special states, so a gap in one
                            // does not break the other.
                            OLD_Spcialed2_max = act_max;

                            // 下限
                            // 前
                            if (
                                OLD_Spcialed2_min != TimeSeriesValueType.Special &&
                                act_min != TimeSeriesValueType.Special
                                )
                            {
                                // The lower bound follows the same riser, gap and last-sample
                                // rules as the upper bound, against its own previous value
                                // OLD_v2_min.
                                if (mMeta._PlotType == "STEP_AREA_LOG" || mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (
                                        !isEnd && v2_min != OLD_v2_min
                                        )
                                    {
                                        whitchlist_min.Add(new DataPoint(printX, OLD_v2_min));
                                    }
                                }
                                whitchlist_min.Add(new DataPoint(printX, v2_min));
                                if ((mMeta._PlotType == "STEP_AREA_LOG" || mMeta._PlotType == "STEP_AREA_ANA") && index == fileDataIndexMax)
                                {
                                    whitchlist_min.Add(new DataPoint(doubleX_Old, v2_min));
                                }
                            }
                            else
                            {
                                if (mMeta._PlotType == "STEP_AREA_LOG" || mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (
                                        !isEnd && v2_min != OLD_v2_min
                                        )
                                    {
                                        whitchlist_min.Add(new DataPoint(printX, OLD_v2_min));
                                    }
                                }
                                whitchlist_min.Add(DataPoint.Undefined);
                                whitchlist_min.Add(new DataPoint(printX, v2_min));
                                if (mMeta._PlotType == "STEP_AREA_LOG" || mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (index == fileDataIndexMax)
                                    {
                                        whitchlist_min.Add(new DataPoint(doubleX_Old, v2_min));
                                    }
                                }
                            }
                            OLD_Spcialed2_min = act_min;

                            
                        }
                        else
                        {
                            // Column merging: the upper values of a pixel column collapse into one
                            // vertical stroke from their lowest to their highest, and the lower
                            // values into another, placed at the previous element's unshifted x.
                            var act_max = GetTimeSeriesValueType(v2_max, spVal);
                            var act_min = GetTimeSeriesValueType(v2_min, spVal);

                            // スペシャルアクション 前
                            if (index == fileDataIndexMin)
                            {
                                compreY.Reset(v2_max, minMax);
                                compreY.Reset(v2_min, minMaxArea);
                            }

                            // Pixel column of this element, compared with the one of the column
                            // being built.
                            long printPos = (long)(index*unitScale);
                            //fixed for v2.2.2 bug no.70
                            if (OLD_unitPositionInPixel != printPos)
                            {
                                double printXOLD = GetDoubleX(isAbsX, (index - 1) * unitSearch, isRelativeZeroPosTrig);

                                // スペシャルアクション 前
                                var act0 = GetTimeSeriesValueType(minMax[0], spVal);
                                // The upper stroke follows the same gap rules as Aggregate, keyed
                                // on the upper series' own previous state.
                                var act1 = GetTimeSeriesValueType(minMax[1], spVal);

                                // 上限
                                if (
                                    act0 != TimeSeriesValueType.Special &&
                                    act1 != TimeSeriesValueType.Special
                                    )
                                {
                                    if (
                                        OLD_Spcialed2_max != TimeSeriesValueType.Special &&
                                        act_max != TimeSeriesValueType.Special
                                        )
                                    {
                                        whitchlist_max.Add(new DataPoint(printXOLD, minMax[0]));
                                        whitchlist_max.Add(new DataPoint(printXOLD, minMax[1]));
                                    }
                                    else if (
                                        OLD_Spcialed2_max == TimeSeriesValueType.Special &&
                                        act_max != TimeSeriesValueType.Special
                                        )
                                    {
                                        // 前までスペシャル
                                        whitchlist_max.Add(new DataPoint(printXOLD, minMax[0]));
                                        whitchlist_max.Add(new DataPoint(printXOLD, minMax[1]));
                                        whitchlist_max.Add(DataPoint.Undefined);
                                    }
                                    else if (
                                        act_max == TimeSeriesValueType.Special &&
                                        OLD_Spcialed2_max != TimeSeriesValueType.Special
                                        )
                                    {
                                        // 後スペシャル
                                        whitchlist_max.Add(new DataPoint(printXOLD, minMax[0]));
                                        whitchlist_max.Add(new DataPoint(printXOLD, minMax[1]));
                                        whitchlist_max.Add(DataPoint.Undefined);
                                    }
                                    else
                                    {
                                        whitchlist_max.Add(new DataPoint(printXOLD, minMax[0]));
                                        whitchlist_max.Add(new DataPoint(printXOLD, minMax[1]));
                                    }
                                }
                                else
                                {
                                    // 最大が特殊値
                                    whitchlist_max.Add(new DataPoint(printXOLD, minMax[0]));
                                    whitchlist_max.Add(DataPoint.Undefined);
                                    whitchlist_max.Add(new DataPoint(printXOLD, minMax[1]));
                                    whitchlist_max.Add(DataPoint.Undefined);
                                }
                                OLD_Spcialed2_max = act1;

                                // 下限
                                var acts = GetTimeSeriesValueType(minMaxArea[0], spVal);
                                // The lower stroke uses the types of minMaxArea's ends and
                                // OLD_Spcialed2_min in the same way.
                                var actb = GetTimeSeriesValueType(minMaxArea[1], spVal);
                                if (
                                    acts != TimeSeriesValueType.Special &&
                                    actb != TimeSeriesValueType.Special
                                    )
                                {
                                    if (
                                        OLD_Spcialed2_min != TimeSeriesValueType.Special &&
                                        act_min != TimeSeriesValueType.Special
                                        )
                                    {
                                        whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[0]));
                                        whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[1]));
                                    }
                                    else if (
                                        OLD_Spcialed2_min == TimeSeriesValueType.Special &&
                                        act_min != TimeSeriesValueType.Special
                                        )
                                    {
                                        // 前までスペシャル
                                        whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[0]));
                                        whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[1]));
                                        whitchlist_min.Add(DataPoint.Undefined);
                                    }
                                    else if (
                                        act_min == TimeSeriesValueType.Special &&
                                        OLD_Spcialed2_min != TimeSeriesValueType.Special
                                        )

                                    {
                                        // 後スペシャル
                                        whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[0]));
                                        whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[1]));
                                        whitchlist_min.Add(DataPoint.Undefined);
                                    }
                                    else
                                    {
                                        whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[0]));
                                        whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[1]));
                                    }
                                }
                                else
                                {
                                    // 最大が特殊値
                                    whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[0]));
                                    whitchlist_min.Add(DataPoint.Undefined);
                                    whitchlist_min.Add(new DataPoint(printXOLD, minMaxArea[1]));
                                    whitchlist_min.Add(DataPoint.Undefined);
                                }
                                OLD_Spcialed2_min = actb;

                                // スペシャルアクション 後
                                compreY.Reset(v2_max, minMax);
                                compreY.Reset(v2_min, minMaxArea);

                                // Both columns have restarted from the current element before the
                                // pixel reference moves on.
                                OLD_unitPositionInPixel = printPos;
                            }
                            else
                            {
                                // スペシャルアクション 後
                                compreY.SetMinMax(v2_max, minMax);
                                compreY.SetMinMax(v2_min, minMaxArea);
                            }

                        }

                        // These run after either branch, so the riser check always compares with
                        // the immediately preceding sample.
                        OLD_v2_max = v2_max;
                        OLD_v2_min = v2_min;
                        isEnd = false;
                    }
                }
                else
                {
                    // 圧縮ファイルの場合
                    dataPositon += (Meta._Data._ValueLength * 3 * fileDataIndexMin);
                    // From here the handling of aggregated levels matches Aggregate's and writes
                    // only to the box list.
                    chdat.Seek(dataPositon);
                    for (long index = fileDataIndexMin; index <= fileDataIndexMax; index++)
                    {
                        //  ファイル
                        double vA = chdat.ReadDouble();
                        double vI = chdat.ReadDouble();
                        double vS = chdat.ReadDouble();

                        double dPrintX = GetDoubleX(isAbsX, index * unitSearch, isRelativeZeroPosTrig);

                        var acta = GetTimeSeriesValueType(vA, spVal);
                        var acti = GetTimeSeriesValueType(vI, spVal);
                        var acts = GetTimeSeriesValueType(vS, spVal);

                        if (unitAdditional <= 1)
                        {
                            // 一般
                            if (
                                acta == TimeSeriesValueType.Special ||
                                acti == TimeSeriesValueType.Special ||
                                acts == TimeSeriesValueType.Special
                                )
                            {
                                var aaa = new DataBox()
                                {
                                    X = dPrintX,
                                    Y = vI,
                                    Width = 0,
                                    Height = vS - vI,
                                    V = vA,
                                    Show = false
                                };
                                dicAggr["box"].Add(aaa);
                            }
                            else
                            {
                                var aaa = new DataBox()
                                {
                                    X = dPrintX,
                                    Y = vI,
                                    Width = 0,
                                    Height = vS - vI,
                                    V = vA,
                                    Show = true
                                };
                                dicAggr["box"].Add(aaa);
                            }
                        }
                        else
                        {
                            if (index == fileDataIndexMin)
                            {
                                minOld = vI;
                                maxOld = vS;
                                aOld = vA;
                                xOld = dPrintX;
                            }

                            if (minOld != vI || maxOld != vS || index == fileDataIndexMax)
                            {
                                double dPrintOLD = GetDoubleX(isAbsX, (index - 1) * unitSearch, isRelativeZeroPosTrig);

                                acta = GetTimeSeriesValueType(aOld, spVal);
                                acti = GetTimeSeriesValueType(minOld, spVal);
                                acts = GetTimeSeriesValueType(maxOld, spVal);
                                if (
                                    acta == TimeSeriesValueType.Special ||
                                    acti == TimeSeriesValueType.Special ||
                                    acts == TimeSeriesValueType.Special
                                    )
                                {
                                    var aaa = new DataBox()
                                    {
                                        X = xOld,
                                        Y = minOld,
                                        Width = dPrintOLD - xOld,
                                        Height = maxOld - minOld,
                                        V = aOld,
                                        Show = false,
                                    };
                                    dicAggr["box"].Add(aaa);
                                }
                                else
                                {
                                    var aaa = new DataBox()
                                    {
                                        X = xOld,
                                        Y = minOld,
                                        Width = dPrintOLD - xOld,
                                        Height = maxOld - minOld,
                                        V = aOld,
                                        Show = true,
                                    };
                                    dicAggr["box"].Add(aaa);
                                }

                                minOld = vI;
                                maxOld = vS;
                                aOld = vA;
                                xOld = dPrintX;
                            }

                        }
                    }

                }
            }
            #endregion

            return dicAggr;
        }
        #endregion
        /// <summary>
        /// x of sample 0. Absolute mode treats _Time._Start as DateTime ticks and converts it to
        /// OxyPlot's DateTimeAxis double. Relative mode gives 0, or -interval * _Trigger._Start
        /// when a start trigger exists and trigger-relative zero is asked for, e.g. -0.2 for
        /// interval 0.001 and trigger at sample 200.
        /// </summary>
        public double GetDoubleStartX(bool isAbs = false, bool isRelativeZeroPosTrig = false)
        {
            if (isAbs)
            {
                return DateTimeAxis.ToDouble(new DateTime(mMeta._Time._Start));
            }
            else
            {
                if(mMeta._Time._Trigger._IsStart & isRelativeZeroPosTrig)
                {
                    var dDelta = 0 - mMeta._Time._Trigger._Start;
                    return (mMeta._Time._Interval._Interval * dDelta);
                }
                else
                {
                    return 0;
                }
            }
        }
        /// <summary>
        /// x of the last sample, _Count - 1 or 0 for an empty channel. Absolute mode reads
        /// _Time._Stop ticks instead of counting samples. Continuing the start example with 1000
        /// samples, relative mode gives 0.001 * (999 - 200) = 0.799.
        /// </summary>
        public double GetDoubleStopX(bool isAbs = false, bool isRelativeZeroPosTrig = false)
        {
            if (isAbs) 
            { 
                return DateTimeAxis.ToDouble(new DateTime(mMeta._Time._Stop)); 
            }
            else
            {
                if (mMeta._Time._Trigger._IsStart & isRelativeZeroPosTrig)
                {
                    var dDelta = 0 - mMeta._Time._Trigger._Start;
                    // The trigger-relative stop x is the interval times the last index moved back
                    // by the trigger offset, as in GetDoubleX.
                    return (mMeta._Time._Interval._Interval * (Math.Max(mMeta._Data._Count - 1, 0) + dDelta));
                }
                else
                {
                    // Without the trigger shift, sample 0 sits at x 0 and the last sample at
                    // interval * (_Count - 1).
                    return (mMeta._Time._Interval._Interval * Math.Max(mMeta._Data._Count - 1, 0));
                }
                    
            }
        }
        #endregion

        #region Protected
        /// <summary>
        /// Decides whether the window overlaps the channel and, if so, returns the raw sample range
        /// to read, widened by one sample at each inner edge through GetIndexMinX and GetIndexMaxX;
        /// false comes back with 0, 0 for an empty or reversed window and with -1, -1 when there is
        /// no overlap.
        /// </summary>
        protected bool IsPlotRequired(bool isAbs,double minX_Required, double maxX_Required, out long minIndex, out long maxIndex,bool isRelativeZeroPosTrig)
        {
            minIndex = 0;
            maxIndex= 0;

            // 同一範囲のとき、Trueで返してしまうと、使われる側が0を期待しているのに
            // 最大データ(10万)処理されてパニックになる
            if (maxX_Required - minX_Required <= double.Epsilon)
            {
                // double.Epsilon is the smallest positive double, so this test amounts to max <=
                // min.
                return false;
            }

            double startX = GetDoubleStartX(isAbs, isRelativeZeroPosTrig);
            double stopX = GetDoubleStopX(isAbs, isRelativeZeroPosTrig);
            double intervalX = mMeta._Time._Interval._Interval;

            // Visibleが全範囲を含む
            if (minX_Required <= startX && stopX <= maxX_Required)
            {
                // The window covers all data, so every sample is read.
                minIndex = 0;
                maxIndex = mMeta._Data._Count - 1;
                return true;
            }

            // Visibleが全範囲に含まれない
            if (maxX_Required < startX || stopX < minX_Required)
            {
                // With false the callers stop, so these -1 indices are never used for reading.
                minIndex = -1;
                maxIndex = -1;
                return false;
            }

            // Visibleが全範囲が含む
            if (startX <= minX_Required && maxX_Required <= stopX)
            {
                // The window lies inside the data: both ends come from the x conversions, and a
                // max below min is raised to min so at least one sample is read.
                minIndex = GetIndexMinX(isAbs, minX_Required, isRelativeZeroPosTrig);
                maxIndex = GetIndexMaxX(isAbs, maxX_Required, isRelativeZeroPosTrig);

                if (maxIndex < minIndex)
                {
                    maxIndex = minIndex;
                }
                return true;
            }

            // Visibleが全範囲に交差
            if (minX_Required < startX)
            {
                // The window starts before the data, so reading begins at sample 0.
                minIndex = 0;
                maxIndex = GetIndexMaxX(isAbs, maxX_Required, isRelativeZeroPosTrig);

                if (maxIndex < minIndex)
                {
                    maxIndex = minIndex;
                }
                return true;
            }
            else
            {
                // The window starts inside and ends after the data, so reading runs to the last
                // sample; here a min beyond max is lowered to max instead.
                minIndex = GetIndexMinX(isAbs, minX_Required, isRelativeZeroPosTrig);
                maxIndex = mMeta._Data._Count - 1;

                if (maxIndex < minIndex)
                {
                    minIndex = maxIndex;
                }
                return true;
            }

        }

        /// <summary>
        /// Byte offset in the data file where the given level's block begins, from the first
        /// _Aggr._List entry with that level, or -1 when none has it.
        /// </summary>
        protected long GetAggrPosition(int level)
        {
            if (!mMeta._Data._Aggr._List.Exists(x => { return x._Level == level; }))
            {
                return -1;
            }
            return mMeta._Data._Aggr._List.Find(x => { return x._Level == level; })._Position;
        }
        /// <summary>
        /// Element holding a raw sample, by integer division by the level unit and never below 0:
        /// sample 2599 at unit 100 is element 25.
        /// </summary>
        protected long GetAggrMinIndex(int factor, int level, long index)
        {
            return Math.Max((long)(index / CommonUtility.GetAggregionUnit(factor, level)), 0);
        }
        /// <summary>
        /// The same division, capped at the level's last element, _ElementCount - 1 but at least 0;
        /// the level must be in _Aggr._List, which Aggregate confirms through GetAggrPosition
        /// first.
        /// </summary>
        protected long GetAggrMaxIndex(int factor, int level, long index)
        {
            return Math.Min((long)(index / CommonUtility.GetAggregionUnit(factor, level)), Math.Max(mMeta._Data._Aggr._List.Find(x => { return x._Level == level; })._ElementCount - 1, 0));
        }

        /// <summary>
        /// Raw samples the window spans divided by CommonUtility.GetDisplayWidthInPixel(), rounded
        /// up, e.g. relative 0 to 10 at interval 0.001 over 1000 pixels gives 10. This pixel count
        /// comes from the display, while Aggregate's width_Pixel feeds only GetAggrUnit_Scale.
        /// </summary>
        protected long GetAggrUnit_Required(bool isAbs, double minX_Required, double maxX_Required)
        {
            long unit_Required = 0;
            double ourSampling = mMeta._Time._Interval._Interval;
            int pixelInWindow = CommonUtility.GetDisplayWidthInPixel();

            if (isAbs)
            {
                // DateTime ticks are 100 ns, so an interval in seconds times 1e7 is the sample
                // spacing in ticks.
                double timeInterval = ourSampling * 1e+7;
                long timeStart = DateTimeAxis.ToDateTime(minX_Required).Ticks;
                // Adding one counts both end samples of the tick span.
                unit_Required = (long)Math.Round((DateTimeAxis.ToDateTime(maxX_Required).Ticks - timeStart) / timeInterval) + 1;
            }
            else
            {
                // Relative mode counts intervals without the added one, so it is one lower than
                // the absolute count for the same span.
                unit_Required = (long)Math.Round((maxX_Required - minX_Required) / ourSampling);
            }
            
            return (long)Math.Ceiling((double)unit_Required / (double)pixelInWindow);
        }
        /// <summary>
        /// Walks _Aggr._List in stored order, keeping the level of each entry whose _Unit is below
        /// unit_Required and stopping at the first that is not, so it relies on units growing along
        /// the list; an empty list, or a first unit that already suffices, gives 0.
        /// </summary>
        protected int GetAggrLevel_ForSearch(long unit_Required)
        {
            int level_Search = 0;
            foreach (var data in mMeta._Data._Aggr._List)
            {
                if (data._Unit >= unit_Required)
                {
                    break;
                }
                
                level_Search = data._Level;
            }
            return level_Search;
        }
        /// <summary>
        /// Elements of the chosen level per pixel, floored: required 50 at unit 10 gives 5,
        /// required 15 at unit 10 gives 1.
        /// </summary>
        protected long GetAggrUnit_Additional(int factor, long unit_Required, int level)
        {
            return (int)Math.Floor((double)unit_Required / (double)CommonUtility.GetAggregionUnit(factor, level));
        }

        /// <summary>
        /// Inverse of GetDoubleX for the window's left edge, rounded, then moved one sample left
        /// and kept at or above 0.
        /// </summary>
        protected long GetIndexMinX(bool isAbs,double minX_Required, bool isRelativeZeroPosTrig)
        {
            double intervalX = mMeta._Time._Interval._Interval;
            if (isAbs)
            {
                var timeCurrent = DateTimeAxis.ToDateTime(minX_Required).Ticks;
                var timeStart = mMeta._Time._Start;
                double timeInterval = intervalX * 1e+7;
                // (ticks - _Time._Start) / tick spacing: a bound 0.5 s after start at a 0.1 s
                // interval is index 5, returned as 4.
                return (long)Math.Max(Math.Round((timeCurrent - timeStart) / timeInterval) - 1, 0);
            }
            else
            {
                // 本来１はいらないけど、特別なので。
                double dMinIndex;
                if (mMeta._Time._Trigger._IsStart & isRelativeZeroPosTrig)
                {
                    // _Trigger._Start is in samples, so it is applied after the division by the
                    // interval, matching the point mapping in GetDoubleX.
                    long dTigOffset = 0 - mMeta._Time._Trigger._Start;
                    // x = interval * (index - _Trigger._Start), so index = x / interval +
                    // _Trigger._Start: interval 0.01, trigger at 50 and x 0.2 give 70, returned as
                    // 69.
                    dMinIndex = Math.Round(minX_Required / intervalX - dTigOffset);
                }
                else
                {
                    dMinIndex = Math.Round(minX_Required / intervalX);
                }

                return (long)Math.Max(dMinIndex - 1, 0);
            }
        }
        /// <summary>
        /// Right-edge counterpart: rounded, moved one sample right and capped at _Count - 1, with
        /// no lower bound, so an empty channel yields -1.
        /// </summary>
        protected long GetIndexMaxX(bool isAbs,double maxX_Required, bool isRelativeZeroPosTrig)
        {
            double intervalX = mMeta._Time._Interval._Interval;
            if (isAbs)
            {
                var timeCurrent = DateTimeAxis.ToDateTime(maxX_Required).Ticks;
                var timeStart = mMeta._Time._Start;
                double timeInterval = intervalX * 1e+7;
                return (long)Math.Min(Math.Round((timeCurrent - timeStart) / timeInterval) + 1, mMeta._Data._Count - 1);
            }
            else
            {
                double dMaxIndex;
                if (mMeta._Time._Trigger._IsStart & isRelativeZeroPosTrig)
                {
                    long dTigOffset = 0- mMeta._Time._Trigger._Start;
                    dMaxIndex = Math.Round(maxX_Required / intervalX - dTigOffset);
                }
                else
                {
                    dMaxIndex = Math.Round((double)maxX_Required / intervalX);
                }

                return (long)Math.Min(dMaxIndex + 1, Meta._Data._Count - 1);
            }
        }
        protected double GetDoubleX(bool isAbs, long index, bool isRelativeZeroPosTrig)
        {
            double intervalX = mMeta._Time._Interval._Interval;
            if (isAbs)
            {
                var timeStart = mMeta._Time._Start;
                // The tick offset is rounded because a DateTime holds whole 100 ns ticks.
                return DateTimeAxis.ToDouble(new DateTime(timeStart + (long)Math.Round(intervalX * 1e+7 * index)));
            }
            else
            {
                if (mMeta._Time._Trigger._IsStart & isRelativeZeroPosTrig)
                {
                    index -= mMeta._Time._Trigger._Start;
                    return intervalX * index;
                }
                else
                {
                    return intervalX * index;
                }
            }
        }
        /// <summary>
        /// Pixels per element of the read range; callers pass element indices, not x values, and
        /// equal ends divide by zero in double arithmetic, giving infinity or NaN rather than an
        /// exception.
        /// </summary>
        protected double GetAggrUnit_Scale(double minX_Required, double maxX_Required, int width_Pixel)
        {
            return (double)width_Pixel / (double)(maxX_Required - minX_Required);
        }

        #endregion
        #region Helper
        /// <summary>
        /// Holds no state itself: the two-element array passed in is the running column, [0] the
        /// lowest and [1] the highest value.
        /// </summary>
        private class CompressX
        {
            public void Reset(double value,double[] min_max)
            {
                min_max[0] = value;
                min_max[1] = value;
            }
            /// <summary>
            /// A NaN value fails both comparisons and leaves the range unchanged.
            /// </summary>
            public void SetMinMax(double value, double[] min_max)
            {
                if (value < min_max[0])
                { 
                    min_max[0] = value; 
                }
                if (value > min_max[1])
                { 
                    min_max[1] = value; 
                }
            }
        }
        /// <summary>
        /// Only Special makes the aggregation code break lines or hide boxes; P_Over and M_Over
        /// values are drawn like Normal ones.
        /// </summary>
        public enum TimeSeriesValueType
        {
            Normal = 0,
            Special = 1,
            P_Over = 2,
            M_Over=3,
        }
        /// <summary>
        /// Classifies a plot value. Anything below dThreshold is Normal without formatting.
        /// Otherwise its G text in invariant culture is looked up among the keys of
        /// SpeccialValuesPlot, and the special's name, compared case-insensitively, picks P_Over
        /// for "+OVER" or "OVER", M_Over for "-OVER" and Special for any other name.
        /// </summary>
        private TimeSeriesValueType GetTimeSeriesValueType(double dValue, double dThreshold)
        {
            if (dValue < dThreshold)
            {
                return TimeSeriesValueType.Normal;
            }

            // The match is by exact text, so a value only counts as special if it formats to the
            // same string as its key in SpeccialValuesPlot.
            var dVal2 = dValue.ToString("G", CultureInfo.InvariantCulture);
            if (SpeccialValuesPlot.ContainsKey(dVal2))
            {
                if (SpeccialValuesPlot[dVal2].ToUpperInvariant() == "+OVER" || SpeccialValuesPlot[dVal2].ToUpperInvariant()== "OVER")
                {
                    return TimeSeriesValueType.P_Over;
                }
                else if (SpeccialValuesPlot[dVal2].ToUpperInvariant() == "-OVER")
                {
                    return TimeSeriesValueType.M_Over;
                }
                else
                {
                    return TimeSeriesValueType.Special;
                }
            }
            else
            {
                return TimeSeriesValueType.Normal;
            }
        }

        /// <summary>
        /// Lower bound for special plot values; with no specials it is double.MaxValue, so only
        /// values at or above that reach the text lookup.
        /// </summary>
        private double GetSpecialValueThreshold()
        {
            double dDef_val = double.MaxValue;
            var spValues=SpeccialValuesPlot;
            if (spValues == null || spValues.Count == 0)
            {
                return dDef_val;
            }

            return GetThresholdInternal(spValues.Keys.ToList());
        }
        /// <summary>
        /// Takes the smallest special plot value and, when its five-digit G text has an exponent,
        /// subtracts one unit of that exponent: 123456 formats as 1.2346E+05 and leaves 23456, and
        /// 1E+30 leaves 0. The result never exceeds the minimum, and a key that is not a number
        /// makes double.Parse throw.
        /// </summary>
        private double GetThresholdInternal(List<string> spValues)
        {
            var min = spValues.Select(v => double.Parse(v, NumberStyles.Float, CultureInfo.InvariantCulture)).ToList().Min();
            var tmp = min.ToString("G5", CultureInfo.InvariantCulture).Split(new char[] { 'E' }, StringSplitOptions.RemoveEmptyEntries);
            // Splitting gives two parts only for exponent notation; a minimum such as 12345
            // formats without one and is returned as is.
            if (tmp == null || tmp.Count() != 2) { return min; }
            double dTmp0;
            int iTmp1;
            if (!double.TryParse(tmp[0], NumberStyles.Float, CultureInfo.InvariantCulture, out dTmp0) ||
                !int.TryParse(tmp[1], NumberStyles.Integer, CultureInfo.InvariantCulture, out iTmp1)) { return min; }
            // Builds 1E+n or 1E-n, the power of ten of the minimum's leading digit; for a negative
            // minimum the subtraction moves the threshold further down.
            string str = string.Format("{0}E{1}{2}", 1d, iTmp1 < 0 ? string.Empty : "+", iTmp1.ToString());
            return (min - double.Parse(str, NumberStyles.Float, CultureInfo.InvariantCulture));
        }
        #endregion
        #endregion
        

        #region IO Class
        /// <summary>
        /// Sequential reader over the channel data file: Seek positions it and loads a buffer, then
        /// each ReadDouble decodes the next value of _Data._ValueType, swaps a special code for its
        /// plot value or else applies the scaling, and advances by _ValueLength; it holds the file
        /// open until disposed.
        /// </summary>
        class WaveFileIO : IDisposable
        {
            #region Field
            /// <summary>
            /// Chunk size of each buffered read; since it is a multiple of 2, 4 and 8 and chunks
            /// begin where values begin, a value of width _ValueLength 2, 4 or 8 never spans two
            /// chunks.
            /// </summary>
            private int mMAX_BUFFER = 65536;
            private bool disposed = false;
            private FileStream fileStream;
            private BinaryReader binaryReader;
            /// <summary>
            /// The current chunk; mReadPos is the offset of the next value within it.
            /// </summary>
            private byte[] mReadBytes;
            private int mReadPos;
            private long mLevel;
            private ChannelMeta.Data metaData;
            private ChannelMeta.Value metaValue;
            private Dictionary<string, string> metaSpecial;
            /// <summary>
            /// Special codes parsed into the value type and boxed, used for the integer lookups in
            /// ReadDouble.
            /// </summary>
            private Dictionary<object, string> metaRawSpecial;
            #endregion

            #region Constructor
            /// <summary>
            /// Opens the file read-only with FileMode.Open, so a missing file throws here, and
            /// builds the typed special table once for the reader's lifetime.
            /// </summary>
            public WaveFileIO(string file_name, int level,ChannelMeta.Data metaData,ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial)
            {
                fileStream = new FileStream(file_name, FileMode.Open, FileAccess.Read);
                if (fileStream != null)
                {
                    binaryReader = new BinaryReader(fileStream);
                    mLevel = level;
                    this.metaData = metaData;
                    this.metaValue = metaValue;
                    this.metaSpecial = metaSpecial;
                    this.metaRawSpecial = GetMetaRawSpecial(metaSpecial, metaData);
                }
            }
            #endregion
            #region Destructor
            /// <summary>
            /// The finalizer runs Dispose(false), which releases nothing itself; only Dispose()
            /// closes the reader and stream.
            /// </summary>
            ~WaveFileIO()
            {
                Dispose(false);
            }
            #endregion
            #region Method

            #region Public
            /// <summary>
            /// Must run before the first ReadDouble, which reads mReadBytes without a null check;
            /// it moves the stream and loads the first chunk.
            /// </summary>
            public void Seek(long offset)
            {
                fileStream.Position = offset;
                mReadPos = 0;
                mReadBytes = binaryReader.ReadBytes(mMAX_BUFFER);
            }

            public double ReadDouble()
            {
                // Refills when the chunk is used up; at end of file ReadBytes returns an empty
                // array and the BitConverter call below then throws.
                if (mReadPos >= mReadBytes.Length)
                {
                    mReadPos = 0;
                    mReadBytes = binaryReader.ReadBytes(mMAX_BUFFER);
                }

                double returnValue = 0;
                // BitConverter decodes in the machine's byte order.
                switch (metaData._ValueType)
                {
                    case "FLOAT":
                        {
                            var vvv = BitConverter.ToSingle(mReadBytes, mReadPos);
                            // Floating codes are matched as G text against the string keys, the
                            // same way GetScaledValue does.
                            var aa = vvv.ToString("G", CultureInfo.InvariantCulture);
                            
                            if (metaSpecial.ContainsKey(aa))
                            {
                                returnValue= double.Parse(Constant.TimeSeriesSpecialValueDictReverse[metaSpecial[aa]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (metaValue._Scaling._IsScaling)
                                {
                                    returnValue= vvv * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                                }
                                else
                                {
                                    returnValue= vvv;
                                }
                            }
                        }
                        break;
                    case "DOUBLE":
                        {
                            var vvv = BitConverter.ToDouble(mReadBytes, mReadPos);
                            var aa = vvv.ToString("G", CultureInfo.InvariantCulture);
                            
                            if (metaSpecial.ContainsKey(aa))
                            {
                                returnValue= double.Parse(Constant.TimeSeriesSpecialValueDictReverse[metaSpecial[aa]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (metaValue._Scaling._IsScaling)
                                {
                                    returnValue= vvv * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                                }
                                else
                                {
                                    returnValue= vvv;
                                }
                            }
                        }
                        break;
                    case "SHORT":
                        {
                            var aa = BitConverter.ToInt16(mReadBytes, mReadPos);
                            // Integer codes are matched as the boxed decoded type, here short,
                            // which is why metaRawSpecial was built with keys boxed per type.
                            if (metaRawSpecial.ContainsKey(aa))
                            {
                                returnValue= double.Parse(Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[aa]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (metaValue._Scaling._IsScaling)
                                {
                                    returnValue= aa * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                                }
                                else
                                {
                                    returnValue= aa;
                                }
                            }
                        }
                        break;
                    case "USHORT":
                        {
                            var aa = BitConverter.ToUInt16(mReadBytes, mReadPos);
                            if (metaRawSpecial.ContainsKey(aa))
                            {
                                returnValue= double.Parse(Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[aa]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (metaValue._Scaling._IsScaling)
                                {
                                    returnValue= aa * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                                }
                                else
                                {
                                    returnValue= aa;
                                }
                            }
                        }
                        break;
                    case "INT":
                        {
                            var aa = BitConverter.ToInt32(mReadBytes, mReadPos);
                            if (metaRawSpecial.ContainsKey(aa))
                            {
                                returnValue= double.Parse(Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[aa]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (metaValue._Scaling._IsScaling)
                                {
                                    returnValue= aa * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                                }
                                else
                                {
                                    returnValue= aa;
                                }
                            }
                        }
                        break;
                    case "UINT":
                        {
                            var aa = BitConverter.ToUInt32(mReadBytes, mReadPos);
                            if (metaRawSpecial.ContainsKey(aa))
                            {
                                returnValue= double.Parse(Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[aa]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (metaValue._Scaling._IsScaling)
                                {
                                    returnValue= aa * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                                }
                                else
                                {
                                    returnValue= aa;
                                }
                            }
                        }
                        break;
                    case "LONG":
                        {
                            var aa = BitConverter.ToInt64(mReadBytes, mReadPos);
                            if (metaRawSpecial.ContainsKey(aa))
                            {
                                returnValue= double.Parse(Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[aa]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (metaValue._Scaling._IsScaling)
                                {
                                    returnValue= aa * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                                }
                                else
                                {
                                    returnValue= aa;
                                }
                            }
                        }
                        break;
                    case "ULONG":
                        {
                            var aa = BitConverter.ToUInt64(mReadBytes, mReadPos);
                            if (metaRawSpecial.ContainsKey(aa))
                            {
                                returnValue= double.Parse(Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[aa]],
                                    NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            else
                            {
                                if (metaValue._Scaling._IsScaling)
                                {
                                    returnValue= aa * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                                }
                                else
                                {
                                    returnValue= aa;
                                }
                            }
                        }
                        break;
                    // An unknown type reads as 0 but still advances by _ValueLength, so later
                    // reads stay aligned.
                    default:
                        returnValue= 0;
                        break;
                }

                // The step is _ValueLength, not the decoded type's size, so the two must agree for
                // reads to stay aligned.
                mReadPos += metaData._ValueLength;
                return returnValue;
            }
            #endregion
            #region Private
            public void Dispose()
            {
                Dispose(true);
            }

            /// <summary>
            /// Guarded by disposed so repeat calls do nothing; with isDisposing it disposes the
            /// reader, then the stream, and clears both references.
            /// </summary>
            private void Dispose(bool isDisposing)
            {
                if (!disposed)
                {
                    if (isDisposing)
                    {
                        // マネージ リソースの解放
                        if (binaryReader != null)
                        {
                            binaryReader.Dispose();
                            binaryReader = null;
                        }
                        if (fileStream != null)
                        {
                            fileStream.Dispose();
                            fileStream = null;
                        }
                    }
                    // アンマネージ リソースの解放
                    disposed = true;
                }
            }
            /// <summary>
            /// The same typed parsing as SpecialMetaRawValues, applied to the given table: keys
            /// that do not parse in the value type are left out, and an empty or null input, an
            /// unlisted type or an exception gives an empty table.
            /// </summary>
            private Dictionary<object, string> GetMetaRawSpecial(Dictionary<string, string> metaSpecial, ChannelMeta.Data metaData)
            {
                try
                {
                    var returnValue = new Dictionary<object, string>();
                    if (metaSpecial == null || metaSpecial.Count == 0 ||
                        metaData == null || metaSpecial == null || metaSpecial.Count == 0)
                    {
                        return returnValue;
                    }

                    if (metaData._ValueType == "DOUBLE")
                    {
                        foreach (var keyValue in metaSpecial.Keys.ToList())
                        {
                            double val;
                            if (double.TryParse(keyValue, NumberStyles.Float, CultureInfo.InvariantCulture, out val))
                            {
                                returnValue[val] = metaSpecial[keyValue];
                            }
                        }
                    }
                    else if (metaData._ValueType == "FLOAT")
                    {
                        foreach (var keyValue in metaSpecial.Keys.ToList())
                        {
                            float val;
                            if (float.TryParse(keyValue, NumberStyles.Float, CultureInfo.InvariantCulture, out val))
                            {
                                returnValue[val] = metaSpecial[keyValue];
                            }
                        }
                    }
                    else if (metaData._ValueType == "SHORT")
                    {
                        foreach (var keyValue in metaSpecial.Keys.ToList())
                        {
                            short val;
                            if (short.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                            {
                                returnValue[val] = metaSpecial[keyValue];
                            }
                        }
                    }
                    else if (metaData._ValueType == "USHORT")
                    {
                        foreach (var keyValue in metaSpecial.Keys.ToList())
                        {
                            ushort val;
                            if (ushort.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                            {
                                returnValue[val] = metaSpecial[keyValue];
                            }
                        }
                    }
                    else if (metaData._ValueType == "INT")
                    {
                        foreach (var keyValue in metaSpecial.Keys.ToList())
                        {
                            int val;
                            if (int.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                            {
                                returnValue[val] = metaSpecial[keyValue];
                            }
                        }
                    }
                    else if (metaData._ValueType == "UINT")
                    {
                        foreach (var keyValue in metaSpecial.Keys.ToList())
                        {
                            uint val;
                            if (uint.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                            {
                                returnValue[val] = metaSpecial[keyValue];
                            }
                        }
                    }
                    else if (metaData._ValueType == "LONG")
                    {
                        foreach (var keyValue in metaSpecial.Keys.ToList())
                        {
                            long val;
                            if (long.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                            {
                                returnValue[val] = metaSpecial[keyValue];
                            }
                        }
                    }
                    else if (metaData._ValueType == "ULONG")
                    {
                        foreach (var keyValue in metaSpecial.Keys.ToList())
                        {
                            ulong val;
                            if (ulong.TryParse(keyValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out val))
                            {
                                returnValue[val] = metaSpecial[keyValue];
                            }
                        }
                    }
                    return returnValue;
                }
                catch (Exception ex)
                {
                    return new Dictionary<object, string>();
                }
            }
            #endregion
            #endregion
        }
        #endregion
    }
}
