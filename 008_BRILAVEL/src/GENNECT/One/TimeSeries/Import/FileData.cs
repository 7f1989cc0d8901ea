using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.Serialization;
using static BRILAVEL.GENNECT.One.TimeSeries.Import.Model.ImportTypeConverter;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import
{
    #region FileGroupData

    [DataContract]
    public class FileGroupData
    {
        /// <summary>
        ///     Measurement data recording interval (s)
        /// </summary>
        [DataMember(Order = 0)]
        [DisplayName("Interval(s)")]
        public double Interval { get; set; }

        /// <summary>
        ///     Start time of file group's measurement
        /// </summary>
        [DataMember(Order = 1)]
        [DisplayName("Start Time")]
        public string Start { get; set; }

        /// <summary>
        ///     Stop time of file group's measurement
        /// </summary>
        [DataMember(Order = 2)]
        [DisplayName("Stop Time")]
        public string Stop { get; set; }

        /// <summary>
        ///     Header information (added to header of adapted time series data file)
        /// </summary>
        [DataMember(Order = 3)]
        [DisplayName("Headers")]
        [TypeConverter(typeof(HeadersConverter))]
        public Dictionary<string, string> HeaderData { get; set; }

        /// <summary>
        ///     File group ID
        /// </summary>
        [DataMember(Order = 4)]
        [DisplayName("ID")]
        [Browsable(false)]
        public string FileGroupID { get; set; }

        /// <summary>
        ///     Time series data save destination
        /// </summary>
        [DataMember(Order = 5)]
        [DisplayName("Data Root Directory")]
        public string TimeSeriesRootDir { get; set; }

        /// <summary>
        ///     Channel information of file group
        /// </summary>
        [DataMember(Order = 6)]
        [DisplayName("Channels")]
        [TypeConverter(typeof(ChannelsConverter))]
        public List<ChannelData> FileGroupChannelList { get; set; }

        /// <summary>
        ///     Information managed for each import source file
        /// </summary>
        [DataMember(Order = 7)]
        [DisplayName("Files")]
        [TypeConverter(typeof(FilessConverter))]
        public List<FileData> FileDataList { get; set; }

        /// <summary>
        ///     Measurement instrument information
        /// </summary>
        [DataMember(Order = 8)]
        [DisplayName("Instruments")]
        [TypeConverter(typeof(InstrumentsConverter))]
        public List<FileDataInstrument> Instruments { get; set; }

        /// <summary>
        ///     Selected channel for import
        /// </summary>
        [DataMember(Order = 9)]
        [DisplayName("Selected Channels")]
        [Browsable(false)]
        public List<ChannelData> SelectChannelList { get; set; }

        /// <summary>
        ///     List of all channels included in TimeSeriesData of destination (direct import only)
        /// </summary>
        [DataMember(Order = 10)]
        [DisplayName("Direct All Channels")]
        [Browsable(false)]
        public List<ChannelData> DirectAllChannelList { get; set; }

        /// <summary>
        ///     File size (total amount of each file)
        /// </summary>
        [DataMember(Order = 10)]
        [DisplayName("File Size (byte)")]
        public long FileSize
        {
            get
            {
                // The size is derived from FileDataList on every read, and the setter ignores any
                // value it is given. A null or empty list yields 0, and the null case covers
                // instances built by DataContractSerializer without the constructor.
                if (FileDataList == null || FileDataList.Count == 0) return 0L;
                long sizeSum = 0L;
                // File sizes are summed in bytes. For example, files of 1000 and 2500 bytes give
                // 3500.
                foreach (var fileData in FileDataList)
                    sizeSum += fileData.FileSize;
                return sizeSum;
            }
            private set { }
        }

        /// <summary>
        ///     Start time (integer digit of start time in units of 100 pico-seconds)
        /// </summary>
        [DataMember(Order = 11)]
        [DisplayName("Start Time_100ps_999999900ps")]
        public long Start_100ps_999999900ps { get; set; }

        /// <summary>
        ///     Stop time (integer digit of stop time in units of 100 pico-seconds)
        /// </summary>
        [DataMember(Order = 12)]
        [DisplayName("Stop Time_100ps_999999900ps")]
        public long Stop_100ps_999999900ps { get; set; }

        #endregion

        /// <summary>
        ///     Constructor
        /// </summary>
        public FileGroupData()
        {
            // The defaults give every string and collection a non-null value, so callers can add
            // files, channels and headers without null checks. This holds only for instances built
            // through this constructor, not for deserialized ones.
            Interval = 0.0;
            Start = string.Empty;
            Stop = string.Empty;
            HeaderData = new Dictionary<string, string>();
            FileGroupID = string.Empty;
            TimeSeriesRootDir = string.Empty;
            HeaderData = new Dictionary<string, string>();
            FileDataList = new List<FileData>();
            Instruments = new List<FileDataInstrument>();
            FileGroupChannelList = new List<ChannelData>();
            SelectChannelList = new List<ChannelData>();
            DirectAllChannelList = new List<ChannelData>();
            // Zero start and stop ticks mean no time has been set yet. These are whole counts of
            // 100 ps units, kept apart from the Start and Stop strings.
            Start_100ps_999999900ps = 0;
            Stop_100ps_999999900ps = 0;
        }

        /// <summary>
        /// Update the measured data count of channels contained in the file group.
        /// </summary>
        /// <param name="channels">Measured data count of the channel</param>
        public void UpdateMeasurementDataCount(List<ChannelData> channels)
        {
            // An empty or null argument leaves every count unchanged.
            if (channels == null || channels.Count == 0)  return;
            // A deserialized group can hold a null list, because DataContractSerializer does not
            // run the constructor. Nothing is updated in that case.
            if (FileGroupChannelList == null || FileGroupChannelList.Count == 0) return;

            for (int i = 0; i < FileGroupChannelList.Count; i++)
            {
                // Channels are matched by IdName, and only the first match in the argument list is
                // used. Argument channels with no counterpart in the group are ignored, and group
                // channels with no match keep their count.
                var targetChannel = channels.FirstOrDefault(p => p.IdName == FileGroupChannelList[i].IdName);
                if (targetChannel != null)
                {
                    // The count is added, not assigned, so each file's channels accumulate into
                    // the group total. For example, a group count of 100 plus a file count of 50
                    // gives 150. Passing the same list twice counts it twice.
                    FileGroupChannelList[i].MeasurementDataCount += targetChannel.MeasurementDataCount;
                }
            }
        }

        /// <summary>
        ///     Measurement instrument information
        /// </summary>
        [DataContract]
        public class FileDataInstrument
        {
            /// <summary>
            ///     Model number of the measurement instrument
            /// </summary>
            [DataMember(Order = 0)]
            [DisplayName("Model No.")]
            public string Model { get; set; }

            /// <summary>
            ///     Serial number of the measurement instrument
            /// </summary>
            [DataMember(Order = 1)]
            [DisplayName("Serial No.")]
            public string Serial { get; set; }

            /// <summary>
            ///     Firmware version of the measurement instrument
            /// </summary>
            [DataMember(Order = 2)]
            [DisplayName("Version No.")]
            public string Version { get; set; }

            /// <summary>
            ///     Manufacturer that produced the measuring instrument
            /// </summary>
            [DataMember(Order = 3)]
            [DisplayName("Manufacturer")]
            public string Maker { get; set; }

            /// <summary>
            ///     コンストラクタ
            /// </summary>
            public FileDataInstrument()
            {
                // Instrument fields default to empty strings rather than null, so comparisons and
                // display work before the fields are filled in.
                Model = string.Empty;
                Serial = string.Empty;
                Version = string.Empty;
                Maker = string.Empty;
            }
        }

        /// <summary>
        ///     FileGroupData, maintains individual file information for file groups
        /// </summary>
        [DataContract]
        public class FileData
        {
            /// <summary>
            ///     Measurement start time (each file)
            /// </summary>
            [DataMember(Order = 0)]
            [DisplayName("Start Time")]
            public string Start { get; set; }

            /// <summary>
            ///     Measurement end time (each file)
            /// </summary>
            [DataMember(Order = 1)]
            [DisplayName("Stop Time")]
            public string Stop { get; set; }

            /// <summary>
            ///     Header information (added to header of adapted time series data file)
            /// </summary>
            [DataMember(Order = 2)]
            [DisplayName("Headers")]
            [TypeConverter(typeof(HeadersConverter))]
            public Dictionary<string, string> HeaderData { get; set; }

            /// <summary>
            ///     File format of import source file (extension of file name)
            /// </summary>
            [DataMember(Order = 3)]
            [DisplayName("Extension")]
            public string Extension { get; set; }

            /// <summary>
            ///     File size (import source file)
            /// </summary>
            [DataMember(Order = 4)]
            [DisplayName("File Size (byte)")]
            public long FileSize { get; set; }

            /// <summary>
            ///     File ID
            /// </summary>
            [DataMember(Order = 5)]
            [DisplayName("ID")]
            [Browsable(false)]
            public string FileID { get; set; }

            /// <summary>
            ///     File path (full path)
            /// </summary>
            [DataMember(Order = 6)]
            [DisplayName("File Path")]
            public string FilePath { get; set; }

            /// <summary>
            ///     Measurement instrument information
            /// </summary>
            [DataMember(Order = 7)]
            [DisplayName("Instruments")]
            [TypeConverter(typeof(InstrumentsConverter))]
            public List<FileDataInstrument> Instruments { get; set; }

            /// <summary>
            ///     File's channel information
            /// </summary>
            [DataMember(Order = 8)]
            [DisplayName("Channels")]
            [TypeConverter(typeof(ChannelsConverter))]
            public List<ChannelData> FileDataChannelList { get; set; }

            /// <summary>
            ///     Parameters recorded during measurement
            /// </summary>
            [DataMember(Order = 9)]
            [DisplayName("Interval(s)")]
            public double Interval { get; set; }

            /// <summary>
            ///     Number of measurement data
            /// </summary>
            [DataMember(Order = 10)]
            [DisplayName("Measurement Data Count")]
            public long DataCount { get; set; }

            /// <summary>
            ///     Internal parameters
            /// </summary>
            [DataMember(Order = 11)]
            [DisplayName("Internal")]
            [Browsable(false)]
            public Dictionary<string, object> Internal { get; set; }

            /// <summary>
            ///     Number of outer envelope normal regions
            /// </summary>
            [DataMember(Order = 12)]
            [DisplayName("Average Valid Count")]
            [Browsable(false)]
            public Dictionary<string, long> AverageValidCount { get; set; }

            /// <summary>
            ///     Start time (integer digit of start time in units of 100 pico-seconds)
            /// </summary>
            [DataMember(Order = 13)]
            [DisplayName("Start Time_100ps_999999900ps")]
            public long Start_100ps_999999900ps { get; set; }

            /// <summary>
            ///     Stop time (integer digit of stop time in units of 100 pico-seconds)
            /// </summary>
            [DataMember(Order = 14)]
            [DisplayName("Stop Time_100ps_999999900ps")]
            public long Stop_100ps_999999900ps { get; set; }

            /// <summary>
            ///     Constructor
            /// </summary>
            public FileData()
            {
                // A new file entry starts with no size, no data count and a zero interval. Its
                // collections are empty but non-null, ready to be filled while the source file is
                // read.
                Start = string.Empty;
                Stop = string.Empty;
                HeaderData = new Dictionary<string, string>();
                FileID = string.Empty;
                FilePath = string.Empty;
                // The group's FileSize sums this value, so it must be in bytes and never negative
                // for the total to stay meaningful.
                FileSize = 0;
                Instruments = new List<FileDataInstrument>();
                FileDataChannelList = new List<ChannelData>();
                Interval = 0.0;
                // DataCount starts at zero and is kept separately from the per-channel
                // MeasurementDataCount values in FileDataChannelList.
                DataCount = 0;
                Internal = new Dictionary<string, object>();
                AverageValidCount = new Dictionary<string, long>();
                Start_100ps_999999900ps = 0;
                Stop_100ps_999999900ps = 0;
            }
        }

        /// <summary>
        ///     Channel data transfer class to be imported
        /// </summary>
        [DataContract]
        public class ChannelData : System.IEquatable<ChannelData>
        {
            /// <summary>
            ///     Display name of the channel
            /// </summary>
            [DataMember(Order = 0)]
            [DisplayName("Display Name")]
            public string DisplayName { get; set; }

            /// <summary>
            ///     Channel ID
            /// </summary>
            [DataMember(Order = 1)]
            [DisplayName("ID")]
            public string Id { get; set; }

            /// <summary>
            ///     ID Name of the channel
            /// </summary>
            [DataMember(Order = 2)]
            [DisplayName("ID Name")]
            public string IdName { get; set; }

            /// <summary>
            ///     Channel's plot mode ("Line" or "Step")
            /// </summary>
            [DataMember(Order = 3)]
            [DisplayName("Plot Type")]
            public string PlotType { get; set; }

            /// <summary>
            ///     Unit of channel data
            /// </summary>
            [DataMember(Order = 4)]
            [DisplayName("Unit")]
            public string Unit { get; set; }

            /// <summary>
            ///     Prefix of channel data unit
            /// </summary>
            [DataMember(Order = 5)]
            [DisplayName("Unit Prefix")]
            public string UnitPrefix { get; set; }

            /// <summary>
            ///     Number of measurement data
            /// </summary>
            [DataMember(Order = 6)]
            [DisplayName("Measurement Data Count")]
            public long MeasurementDataCount { get; set; }

            /// <summary>
            ///     Model number of the measurement instrument
            /// </summary>
            [DataMember(Order = 7)]
            [DisplayName("Model No.")]
            public string Model { get; set; }

            /// <summary>
            ///     Serial number of the measurement instrument
            /// </summary>
            [DataMember(Order = 8)]
            [DisplayName("Serial No.")]
            public string Serial { get; set; }

            /// <summary>
            ///     Channel recording interval
            /// </summary>
            [DataMember(Order = 9)]
            [DisplayName("Interval (s)")]
            public double Interval { get; set; }

            /// <summary>
            ///     Format of sample value (BINARY:floating point format, INTEGER:integer format)
            /// </summary>
            [DataMember(Order = 10)]
            [DisplayName("Value Type")]
            public string ValueType { get; set; }

            /// <summary>
            ///     Variable bit of sample value
            /// </summary>
            [DataMember(Order = 11)]
            [DisplayName("Value Size")]
            public int ValueSize { get; set; }

            /// <summary>
            ///     Conversion flag (conversion: true, non-conversion: false)
            /// </summary>
            [DataMember(Order = 12)]
            [DisplayName("Conversion Required")]
            public bool IsConvRequired { get; set; }

            /// <summary>
            ///     Conversion order (sample value = <see cref="Values.V" /> x conversion order + conversion offset)
            /// </summary>
            [DataMember(Order = 13)]
            [DisplayName("Conversion Ratio")]
            public double ConvRate { get; set; }

            /// <summary>
            ///     Conversion offset (sample value = <see cref="Values.V" /> x <see cref="ConvRate" /> + conversion offset)
            /// </summary>
            [DataMember(Order = 14)]
            [DisplayName("Conversion Offset")]
            public double ConvOffset { get; set; }

            /// <summary>
            ///     Header information (for each channel, added to <see cref="FileGroupData.FileDataList" />[].FileDataChannelList
            ///     [].HeaderData)
            /// </summary>
            [DataMember(Order = 15)]
            [DisplayName("Headers")]
            [TypeConverter(typeof(HeadersConverter))]
            public Dictionary<string, string> Header { get; set; }

            /// <summary>
            ///     Internal parameters
            /// </summary>
            [DataMember(Order = 16)]
            [DisplayName("Internal")]
            [Browsable(false)]
            public Dictionary<string, object> Internal { get; set; }

            /// <summary>
            ///     Constructor
            /// </summary>
            public ChannelData()
            {
                Id = string.Empty;
                DisplayName = string.Empty;
                IdName = string.Empty;
                // The default plot mode is the upper-case "LINE".
                PlotType = "LINE";
                Unit = string.Empty;
                UnitPrefix = string.Empty;
                MeasurementDataCount = 0;
                Model = string.Empty;
                Serial = string.Empty;
                // The default sample format is an 8-byte double, so ValueType and ValueSize agree.
                // Change them together if either changes.
                ValueType = "DOUBLE";
                ValueSize = 8;
                IsConvRequired = false;
                // A rate of 1.0 with an offset of 0.0 is the identity conversion: V x 1.0 + 0.0 =
                // V, so 3.5 stays 3.5. With IsConvRequired false, stored values need no scaling. A
                // sample conversion would be raw 5000 with rate 0.01 and offset -40, giving 10.
                ConvRate = 1.0;
                ConvOffset = 0.0;
                // Header and Internal start as new empty dictionaries, so each channel owns its
                // own instance.
                Header = new Dictionary<string, string>();
                Interval = 0.0;
                Internal = new Dictionary<string, object>();
            }

            /// <summary>
            ///     Constructor
            /// </summary>
            /// <param name="displayName">Display name of the channel</param>
            /// <param name="id">Channel ID</param>
            /// <param name="idName">Channel ID Name</param>
            /// <param name="unit">Channel Unit</param>
            /// <param name="unitPrefix">Unit Prefix</param>
            /// <param name="model">Model Number of the measurement instrument</param>
            /// <param name="serial">Serial Number of the measurement instrument</param>
            /// <param name="interval">Channel recording interval</param>
            /// <param name="measurementDataCount">Number of measurement data</param>
            public ChannelData(string displayName, string id, string idName, string unit, string unitPrefix, string model, string serial, double interval, string valueType, int valueSize, bool isConvRequired, double convRate, double convOffset, Dictionary<string, string> header, long measurementDataCount)
            {
                // Every argument is stored as given, with no null replacement or validation, so
                // nulls passed in stay null.
                Id = id;
                DisplayName = displayName;
                IdName = idName;               
                Unit = unit;
                UnitPrefix = unitPrefix;
                MeasurementDataCount = measurementDataCount;
                Model = model;
                Serial = serial;
                ValueType = valueType;
                ValueSize = valueSize;
                IsConvRequired = isConvRequired;
                ConvRate = convRate;
                ConvOffset = convOffset;
                Interval = interval;
                // The caller's dictionary reference is stored, not copied. Later changes made
                // through either reference are seen by both, and a null argument leaves Header
                // null.
                Header = header;
                // Internal is not a parameter and always starts as a fresh empty dictionary for
                // each channel.
                Internal = new Dictionary<string, object>(); 
            }

            #region IEquatable

            /// <summary>
            /// Hashing method
            /// </summary>
            /// <returns>ハッシュコード</returns>
            public override int GetHashCode()
            {
                // Hashing uses IdName only, matching the IEquatable comparison below.
                // EqualityComparer<ChannelData>.Default therefore groups channels by IdName in
                // HashSet, Dictionary keys, Distinct and Contains. A null IdName throws here.
                // Changing IdName after the object is stored in a hashed collection makes it
                // unfindable.
                return IdName.GetHashCode();
            }
            /// <summary>
            /// Determines whether the specified object is equal to the current object.
            /// </summary>
            /// <param name="channelData">Object to be compared with the current object</param>
            /// <returns>Returns true if the current object is equal to the object specified by the parameter, false otherwise</returns>
            bool System.IEquatable<ChannelData>.Equals(ChannelData channelData)
            {
                // A null argument is never equal. This is an explicit interface implementation, so
                // it is reached through IEquatable<ChannelData>, such as the default equality
                // comparer, and not through a call to object.Equals.
                if (channelData == null) return false;
                // Two channels count as the same channel when their IdName strings match exactly,
                // ordinal and case-sensitive. Display name, unit, counts and conversion settings
                // are ignored.
                return IdName == channelData.IdName;
            }

            #endregion
        }
    }

}
