/*
 * Turns the measurement CSV of a power logger into the import model. CheckFileType screens a path
 * by its extension and parsed header. CreateFileData parses the file once and describes it with
 * one float channel for each non-Status column. CreateChannelMetaData hands channel meta creation
 * to LoggerFilter. CreateChannelMeasurementData parses the file again, moves to the measurement
 * rows and writes each selected channel's value as four bytes per usable row, while it collects
 * per-channel statistics that are folded into the channel meta at the end. The FilePath and
 * DataCount that CreateFileData stores are what the measurement pass reads and stops at, so
 * CreateFileData has to run first.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    using BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger;
    using BRILAVEL.GENNECT.One.TimeSeries.Import.Properties;
    using BRILAVEL.GENNECT.One.TimeSeries.Model;
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Text;

    /// <summary>
    /// CheckFileType accepts a file only when the header's instrument type is anything other than
    /// Unknown.
    /// </summary>
    public enum InstrumentType:Byte
    {
        PW3360,
        PW3365,
        Unknown ,
    }

    public enum HarmDataType : byte
    {
        PW3360_Avg,
        PW3360_All,
        PW3365_Avg,
        PW3365_All,
        Unknown,
    }

    public enum WiringType : byte
    {
        _1P2W  ,
        _1P2W_2,
        _1P2W_3,
        _1P3W  ,
        _1P3W_I ,
        _1P3W1U ,
        _1P3W1U_I ,
        _3P3W2M ,
        _3P3W2M_I ,
        _3P3W3M ,
        _3P4W ,
        _I ,
        _I_2,
        _I_3,

    }
    public enum IRangeType : byte
    {
        _50mA,
        _100mA ,
        _200mA ,
        _400mA ,
        _500mA,
        _1A ,
        _2A ,
        _4A ,
        _5A ,
        _10A,
        _20A ,
        _50A ,
        _100A ,
        _200A,
        _400A,
        _500A,
        _1kA ,
        _5kA ,

    }

    public enum PfqsCalcType : byte
    {
        /// <summary>
        /// RMS : 総合
        /// </summary>
        Rms,
        /// <summary>
        /// Fundamental : 基本波
        /// </summary>
        Fundamental
    }

    public enum ThdCalcType : byte
    {
        THD_F,
        THD_R
    }

    public enum MaxMinAvg : byte
    {
        Max,
        Min,
        Avg,

    }

    /// <summary>
    /// Avg and Average share the value 0, so they compare equal, and converting 0 to text may give
    /// either name.
    /// </summary>
    public enum StorageType : byte
    {
        Avg,
        Average = Avg,
        All
    }


    /// <summary>
    /// Status1 to Status4 each give every bit of one byte its own name, from 0x80 down to 0x01, so
    /// one status byte can hold several flags that are tested with &amp; or HasFlag.
    /// </summary>
    [Flags]
    public enum Status1 : Byte
    {
        Invalid = 0x80,
        OverFreq = 0x40,
        MalSync = 0x20,
        OverU1 = 0x10,
        OverU2 = 0x08,
        OverU3 = 0x04,
        CfOverU1 = 0x02,
        CfOverU2 = 0x01,
    }

    [Flags]
    public enum Status2 : Byte
    {
        CfOverU3 = 0x80,
        OverI1 = 0x40,
        OverI2 = 0x20,
        OverI3 = 0x10,
        OverPlusI = 0x08,
        CfOverI1 = 0x04,
        CfOverI2 = 0x02,
        CfOverI3 = 0x01,

    }

    [Flags]
    public enum Status3 : Byte
    {
        CfOverPlusI = 0x80,
        OverP1 = 0x40,
        OverP2 = 0x20,
        OverP3 = 0x10,
        OverQ1 = 0x08,
        OverQ2 = 0x04,
        OverQ3 = 0x02,
        OverS1 = 0x01,
    }
    [Flags]
    public enum Status4 : Byte
    {
        OverS2 = 0x80,
        OverS3 = 0x40,
        PowerOutage = 0x20,
        TimeForceSync = 0x10,
        NotUsed1 = 0x08,
        NotUsed2 = 0x04,
        NotUsed3 = 0x02,
        NotUsed4 = 0x01,

    }
    

    /// <summary>
    /// U1 to P take the values 0 to 10, and Unknown is set apart at 0xFF.
    /// </summary>
    public enum TypeUIP
    {
        U1,
        U2,
        U3,
        I1,
        I2,
        I3,
        I4,
        P1,
        P2,
        P3,
        P,
        Unknown = 0xFF,
    }

    /// <summary>
    /// Filter of the measurement CSV of the PW3360/PW3365 power loggers (read by Csv): one float
    /// channel per measured column, the Status column left out. The channel meta data is built as
    /// for the logger files (LoggerFilter); the values are written as the LR5000 values are.
    /// </summary>
    public class PowerLoggerFilter : BaseFilter, IFilter
    {
        /// <summary>
        /// Columns are matched on this prefix with an ordinal, case-sensitive comparison, so every
        /// column whose name begins with "Status" is left out, not only one named exactly "Status".
        /// </summary>
        private const string StatusColumn = "Status";

        /// <summary>
        /// File type check: a .CSV whose identification line names a PW3360 or PW3365.
        /// </summary>
        public bool CheckFileType(string file)
        {
            // The extension test runs first because it costs nothing. The file is opened only for
            // a path ending in .csv in any letter case.
            if (!Path.GetExtension(file).Equals(".CSV", StringComparison.OrdinalIgnoreCase) || !File.Exists(file))
            {
                return false;
            }
            try
            {
                // Any exception from parsing the header, such as a file that is locked or
                // malformed, is caught below and counts as not a match.
                var header = new CsvHeader(file);
                return header.Idn != null && header.Idn.InstrumentType != InstrumentType.Unknown;
            }
            catch
            {
                return false;
            }
        }

        public FileGroupData.FileData CreateFileData(string file, out FileImportCommon commHeader, out bool commError, bool isDirectImport, bool isSameFileImport)
        {
            // Out parameters must be set before any return. commHeader stays null on every path,
            // and commError turns true only on the two early returns.
            commHeader = null;
            commError = false;

            var fileData = new FileGroupData.FileData();
            fileData.FileID = Guid.NewGuid().ToString();
            fileData.FilePath = file;
            fileData.FileSize = new FileInfo(file).Length;

            Csv csv;
            try
            {
                // The whole file is parsed here. The measurement data is not kept, since
                // CreateChannelMeasurementData parses the file again from FilePath.
                csv = new Csv(file);
            }
            catch (Exception)
            {
                // A file that cannot be parsed is returned with its ID, path and size but no
                // channels, as LoggerFilter does on a header error.
                commError = true;
                return fileData;
            }
            if (csv.Header.Idn == null)
            {
                commError = true;
                return fileData;
            }

            fileData.Extension = ".CSV";
            fileData.Instruments.Add(new FileGroupData.FileDataInstrument()
            {
                Maker = csv.Header.Idn.Comapny,
                Model = csv.Header.Idn.Model,
                Serial = csv.Header.Idn.Serial,
                Version = csv.Header.Idn.Version,
            });
            fileData.Start = csv.StartTime.ToString("yyyy-MM-dd HH:mm:ss.fff");
            fileData.Stop = csv.StopTime.ToString("yyyy-MM-dd HH:mm:ss.fff");
            // CSV times carry no sub-second fields.
            fileData.Start_100ps_999999900ps = 0;
            fileData.Stop_100ps_999999900ps = 0;
            // TotalSeconds gives a fractional value, so a 200 ms interval is stored as 0.2 and a
            // one-minute interval as 60.
            fileData.Interval = csv.Interval.TotalSeconds;
            fileData.HeaderData = new Dictionary<string, string>
            {
                { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_MANUFACTURER, csv.Header.Idn.Comapny },
                { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_MODEL, csv.Header.Idn.Model },
                { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_SERIAL, csv.Header.Idn.Serial },
                { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_VERSION, csv.Header.Idn.Version },
                { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_INTERVALSEC, fileData.Interval.ToString(CultureInfo.InvariantCulture) },
                { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_START, fileData.Start },
                { Resources.TSI_TXT_FILE_INFO_COMMON_KEY_STOP, fileData.Stop }
            };
            // The indexer overwrites existing keys, so a header entry with the same key as a fixed
            // entry above replaces it without throwing.
            foreach (KeyValuePair<string, string> kvp in csv.Header.HeaderDict)
            {
                fileData.HeaderData[kvp.Key] = kvp.Value;
            }

            var chans = new List<FileGroupData.ChannelData>();
            foreach (KeyValuePair<string, string> kvp in csv.ChannelUnitDict)
            {
                if (kvp.Key.StartsWith(StatusColumn, StringComparison.Ordinal))
                {
                    continue;
                }
                var channel = new FileGroupData.ChannelData();
                channel.DisplayName = kvp.Key;
                channel.IdName = kvp.Key;
                // The Id is a new GUID on every call, so it is stable only within one parse.
                // IdName keeps the column name itself.
                channel.Id = Guid.NewGuid().ToString();
                channel.PlotType = "LINE";
                // Csv keeps the closing bracket of "U1[V]" with the unit.
                channel.Unit = kvp.Value.TrimEnd(']');
                channel.UnitPrefix = string.Empty;
                channel.Model = csv.Header.Idn.Model;
                channel.Serial = csv.Header.Idn.Serial;
                channel.Interval = fileData.Interval;
                channel.ValueType = ImportConstant.TypeFloat;
                // Four bytes is the size of the float that CreateChannelMeasurementData writes for
                // each row.
                channel.ValueSize = 4;
                // Each channel gets its own copy of the header, so the DTYP and SPCL entries set
                // below change neither fileData.HeaderData nor the other channels.
                channel.Header = new Dictionary<string, string>(fileData.HeaderData);
                channel.MeasurementDataCount = csv.DataCount;
                channel.Internal = new Dictionary<string, object>();
                channel.Internal.Add("X_VTYP", ImportConstant.TypeFloat);
                // LoggerFilter reads the data type from DTYP: a FLOAT channel without CHDG shows four decimals.
                channel.Header["DTYP"] = ImportConstant.TypeFloat;
                // A cell that holds no number is stored as NaN, the no-value marker.
                channel.Header["SPCL 1"] = "NONE,NAN";
                chans.Add(channel);
            }
            fileData.FileDataChannelList = chans;
            fileData.DataCount = csv.DataCount;
            return fileData;
        }

        public List<ChannelMeta> CreateChannelMetaData(List<FileGroupData.ChannelData> selectedChannels, string startTime, string stopTime, long startTime_100ps_999999900ps, long stopTime_100ps_999999900ps)
        {
            // The meta data of a channel does not depend on the file kind.
            return new LoggerFilter().CreateChannelMetaData(selectedChannels, startTime, stopTime, startTime_100ps_999999900ps, stopTime_100ps_999999900ps);
        }

        public bool CreateChannelMeasurementData(FileGroupData.FileData fileData, Dictionary<string, ChannelMeta> channels, Dictionary<string, BinaryWriter> writers, FileImportCommon commHeader, bool commError, bool isDirectImport, bool isSameFileImport)
        {
            try
            {
                var csv = new Csv(fileData.FilePath);

                // The maxima start at float.MinValue and the minima at float.MaxValue, so the
                // first value that counts replaces them. All nine accumulators are keyed exactly
                // like channels.
                Dictionary<string, float> maxValues = channels.ToDictionary(k => k.Key, v => float.MinValue);
                Dictionary<string, float> minValues = channels.ToDictionary(k => k.Key, v => float.MaxValue);
                Dictionary<string, double> sumValues = channels.ToDictionary(k => k.Key, v => 0.0);
                Dictionary<string, long> countValues = channels.ToDictionary(k => k.Key, v => 0L);
                Dictionary<string, long> countValuesOrg = channels.ToDictionary(k => k.Key, v => 0L);
                Dictionary<string, float> maxValuesOrg = channels.ToDictionary(k => k.Key, v => float.MinValue);
                Dictionary<string, float> minValuesOrg = channels.ToDictionary(k => k.Key, v => float.MaxValue);
                Dictionary<string, double> sumValuesOrg = channels.ToDictionary(k => k.Key, v => 0.0);
                Dictionary<string, long> validSumValues = channels.ToDictionary(k => k.Key, v => 0L);

                // Each channel's special-value text is parsed into floats once here, so the
                // per-row loop only looks the values up. Entries whose type is missing from
                // LoggerConstant.ValueTypeSpecial are dropped.
                var specialValueCache = new Dictionary<string, Dictionary<ImportConstant.SpecialValueType, float>>();
                foreach (var idName in channels.Keys)
                {
                    var specials = new Dictionary<ImportConstant.SpecialValueType, float>();
                    foreach (var kvp in channels[idName]._SpecialValues)
                    {
                        if (LoggerConstant.ValueTypeSpecial.ContainsKey(kvp.Value))
                        {
                            specials[LoggerConstant.ValueTypeSpecial[kvp.Value]] = float.Parse(kvp.Key, NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                    }
                    specialValueCache.Add(idName, specials);
                }

                long dataCount = 0;
                int beforePercent = 0;
                // This separate reader skips the preamble line by line, so that csv.GetData starts
                // at the first measurement row.
                using (var reader = new StreamReader(fileData.FilePath, Encoding.ASCII))
                {
                    for (int i = 0; i < csv.IndexMeasurement; i++)
                    {
                        reader.ReadLine();
                    }

                    CsvData data;
                    // GetData runs before the count test, so the row after the last counted one is
                    // read but never used. Rows beyond fileData.DataCount are ignored even if the
                    // file holds more.
                    while ((data = csv.GetData(reader)) != null && dataCount < fileData.DataCount)
                    {
                        // A cancellation throws OperationCanceledException, which the catch at the
                        // end turns into a false return.
                        CancelToken.ThrowIfCancellationRequested();
                        // Skipped rows are neither written nor counted, so every channel stream
                        // receives the same number of values.
                        if (!data.IsValidData || data.IsNoMeasureData)
                        {
                            continue;
                        }
                        foreach (string idName in channels.Keys)
                        {
                            // A value starts as NaN and stays NaN when the column is missing from
                            // the row or its text does not parse as an invariant-culture float,
                            // for example an empty cell.
                            float value = float.NaN;
                            if (data.ChannelValue.TryGetValue(channels[idName]._DefaultName, out string text)
                                && float.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out float parsed))
                            {
                                value = parsed;
                            }
                            ProcessStatistics(idName, value, dataCount
                                            , validSumValues, maxValues, minValues, sumValues, countValues, countValuesOrg
                                            , specialValueCache[idName], maxValuesOrg, minValuesOrg, sumValuesOrg);
                            // writers must hold every key of channels. A missing key throws
                            // KeyNotFoundException, and the method then returns false. GetBytes
                            // gives four bytes in the machine's byte order.
                            writers[idName].Write(BitConverter.GetBytes(value));
                        }
                        dataCount++;

                        // The progress event fires only when IsPercentIncreased reports growth
                        // over beforePercent, which keeps the event rate per percent step rather
                        // than per row.
                        var prog = new BRILAVEL.GENNECT.One.TimeSeries.Import.Model.ProgressBase(dataCount, fileData.DataCount);
                        if (prog.IsPercentIncreased(beforePercent))
                        {
                            RaiseProgressChangedEvent(new BRILAVEL.GENNECT.One.TimeSeries.Import.Model.ProgressWithIdentifierEventArgs(fileData, prog.Done, prog.Total));
                            beforePercent = prog.Percent;
                        }
                    }
                }
                // The statistics are applied only after every row has been read. An exception part
                // way through leaves the channel meta unchanged, although values may already have
                // been written to the streams.
                ApplyUpperLowerStatisticsToChannelMetaData(channels
                                                          , maxValues, minValues, sumValues, countValues, countValuesOrg
                                                          , maxValuesOrg, minValuesOrg);
                // The dictionary is handed over as it is, keyed by the same ids as channels.
                fileData.AverageValidCount = validSumValues;
                return true;
            }
            catch (Exception)
            {
                // Every failure, cancellation included, appears only as false. The exception
                // itself is not passed on.
                return false;
            }
        }

        /// <summary>
        /// フィルターを複製します
        /// </summary>
        public IFilter Clone(IFilter other)
        {
            // An argument that is not a PowerLoggerFilter, or is null, is returned unchanged
            // rather than copied.
            if (!(other is PowerLoggerFilter concrete))
                return other;

            // MemberwiseClone makes a shallow copy, so reference-type fields are shared between
            // the copy and the source.
            var cloned = concrete.MemberwiseClone() as PowerLoggerFilter;
            if (cloned == null)
                return other;

            cloned.CancelToken = concrete.CancelToken;
            cloned.Context = concrete.Context;
            return cloned;
        }
    }
}
