/*
 * Holds one channel's metadata as a tree of data-contract objects and moves it to and from a JSON
 * file named after the channel id. Each nested class follows the same pattern: the parameterless
 * constructor and the OnDeserializing hook both call a private Init that sets defaults, and a copy
 * constructor deep-copies every nested object and list. SaveToJson writes the whole tree to
 * "<id>.json.cmf" in a given directory. LoadFromJson reads a file back, returning null instead of
 * throwing. A built-in table of special values is added to every new, copied or deserialized
 * ChannelMeta.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    using BRILAVEL.GENNECT.One.Common.Utilities;
    using ProperteisTypeConverter;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Runtime.Serialization;
    /// <summary>
    /// チャンネルメタファイルのデータモデル
    /// </summary>
    [DataContract]
    public class ChannelMeta
    {
        #region properties
        /// <summary>
        /// Channel id. SaveToJson uses it as the stem of the file name, and refuses to save
        /// (returns -2) while it is null or empty. Init sets it to an empty string.
        /// </summary>
        [DisplayName("ID"), DataMember(Order = 0, Name = "id")]                         public string _Id               { get; set; }
        [DisplayName("Name"), DataMember(Order = 1, Name = "name")]                     public string _Name             { get; set; }
        [DisplayName("Default Name"), DataMember(Order = 2, Name = "default_name")]     public string _DefaultName      { get; set; }
        [DisplayName("ID Name"), DataMember(Order = 3, Name = "id_name")]               public string _IdName           { get; set; }
        /// <summary>
        /// This is the nested ChannelMeta.Color class, not System.Drawing.Color. It stores the red,
        /// green and blue components as hex text, and its _ColorValue property converts them to a
        /// drawing color on demand.
        /// </summary>
        [DisplayName("Color"), DataMember(Order = 4, Name = "color"),
         TypeConverter(typeof(ProperteisTypeConverter.ColorConverter))]                 public Color _Color             { get; set; }
        [DisplayName("Plot Type"), DataMember(Order = 5, Name = "plot_type")]           public string _PlotType         { get; set; }
        [DisplayName("Instrument"), DataMember(Order = 6, Name = "instrument"),
         TypeConverter(typeof(InstrumentConverter))]                                    public Instrument _Instrument   { get; set; }
        [DisplayName("Time"), DataMember(Order = 7, Name = "time"),
         TypeConverter(typeof(TimeConverter))]                                          public Time _Time               { get; set; }
        [DisplayName("Value"), DataMember(Order = 8, Name = "value"),
         TypeConverter(typeof(ValueConverter))]                                         public Value _Value             { get; set; }
        [DisplayName("Data"), DataMember(Order = 9, Name = "data"),
         TypeConverter(typeof(DataConverter))]                                          public Data _Data               { get; set; }
        /// <summary>
        /// Free-form measurement key/value pairs. Init and the copy constructor always give a
        /// non-null dictionary, so callers can add entries without a null check.
        /// </summary>
        [DisplayName("Mesurement Information"), DataMember(Order = 10, Name = "measurement"),
         TypeConverter(typeof(HeadersConverter))]                                       public Dictionary<string, string> _Measurement { get; set; }
        /// <summary>
        /// Map from the text form of a numeric value to a name. Init and the copy constructor both
        /// run InitSpecialValues, so the 48 built-in keys are present on new and copied instances.
        /// Keys are compared as strings, so a lookup must use exactly the same text as the stored
        /// key.
        /// </summary>
        [DisplayName("Special Values"), DataMember(Order = 11, Name = "special_values"),
         TypeConverter(typeof(HeadersConverter))]                                       public Dictionary<string, string> _SpecialValues { get; set; }
        [DisplayName("Comment"), DataMember(Order = 12, Name = "comment")]              public string _Comment          { get; set; }

        [DisplayName("File Version"), DataMember(Order = 13, Name = "file_version")]    public string _FileVersion      { get; set; }

        #endregion

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ChannelMeta()
        {
            // Init leaves every reference member non-null, so nested objects can be dereferenced
            // directly after construction.
            Init();
        }

        /// <summary>
        /// コピー コンストラクタ
        /// </summary>
        /// <param name="meta"></param>
        public ChannelMeta(ChannelMeta meta)
        {
            // Strings and scalars are assigned directly. Nested objects, lists and dictionaries
            // are rebuilt, so editing the copy never changes the source. The meta argument must
            // not be null.
            this._Id            = meta._Id;
            this._Name          = meta._Name;
            this._DefaultName   = meta._DefaultName;
            this._IdName        = meta._IdName;
            // Each nested copy constructor dereferences its argument. A source whose _Color,
            // _Instrument, _Time, _Value or _Data is null therefore throws NullReferenceException
            // here.
            this._Color         = new Color(meta._Color);
            this._PlotType      = meta._PlotType;
            this._Instrument    = new Instrument(meta._Instrument);
            this._Time          = new Time(meta._Time);
            this._Value         = new Value(meta._Value);
            this._Data          = new Data(meta._Data);
            // ToDictionary builds a new dictionary with the same pairs; a null source dictionary
            // becomes an empty one. ToDictionary uses the default string comparer, so any custom
            // comparer on the source dictionary is not carried over.
            this._Measurement   = meta._Measurement   == null ? new Dictionary<string, string>() : meta._Measurement.ToDictionary(kv => kv.Key, kv => kv.Value);
            this._SpecialValues = meta._SpecialValues == null ? new Dictionary<string, string>() : meta._SpecialValues.ToDictionary(kv => kv.Key, kv => kv.Value);
            this._Comment       = meta._Comment;
            this._FileVersion   = meta._FileVersion;

            // This runs after the source's dictionary is copied, so built-in keys win over copied
            // entries. For example, if the source mapped "9.9999E+99" to "X", the copy maps it to
            // "OVER". Keys that are not built in keep their copied values.
            this.InitSpecialValues();
        }

        /// <summary>
        /// JSON形式で保存されたファイルの読み込み
        /// </summary>
        /// <param name="file">読み込むファイル</param>
        /// <returns>ChannelMetaData, またはファイルなし・例外発生時はnull</returns>
        public static ChannelMetaData LoadFromJson(string file)
        {
            // File.Exists returns false for a null, empty or nonexistent path. Such a call returns
            // null without attempting a read.
            if (File.Exists(file) == false) return null;

            try
            {
                // The result type is ChannelMetaData, not ChannelMeta. Any exception thrown while
                // reading or parsing is caught below and turned into null, so a caller cannot tell
                // a malformed file from a failed read.
                return CommonUtility.LoadJsonFromFile<ChannelMetaData>(file);
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Json Deserialize 前処理
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            // The serializer calls this before reading any members. Resetting to the Init defaults
            // means a member absent from the JSON keeps its default instead of null or zero. Each
            // nested class has its own hook, so the same holds at every level.
            this.Init();
        }

        /// <summary>
        /// JSON形式で指定ディレクトリに保存
        /// </summary>
        /// <param name="dir">保存ディレクトリ</param>
        /// <returns>
        /// 1以外: 保存失敗(0:保存時例外、-1:ディレクトリなし、-2:Idが空)
        /// 1: 保存成功
        /// </returns>
        public int SaveToJson(string dir)
        {
            // ディレクトリ存在確認
            if (Directory.Exists(dir) == false) return -1;
            // The directory is checked before the id, so a missing directory reports -1 even when
            // the id is also empty.
            if (string.IsNullOrEmpty(_Id)) return -2;

            // With _Id "ch01" and dir "C:\meta", the target is "C:\meta\ch01.json.cmf". Two
            // channels with the same id resolve to the same path.
            var json = Path.Combine(dir, $"{_Id}.json.cmf");
            try
            {
                // Every exception raised while writing is swallowed and reported as return code 0.
                // The caller gets no exception detail.
                CommonUtility.SaveJsonToFile(this, json);
            }
            catch
            {
                return 0;
            }

            return 1;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        private void Init()
        {
            _Id = string.Empty;
            _Name = string.Empty;
            _DefaultName = string.Empty;
            _IdName = string.Empty;
            // A fresh Color holds "00" for each component, so its _ColorValue is opaque black.
            _Color = new Color();
            _PlotType = "LINE";
            _Instrument = new Instrument();
            _Time = new Time();
            _Value = new Value();
            _Data = new Data();
            _Measurement = new Dictionary<string, string>();
            _SpecialValues = new Dictionary<string, string>();
            _Comment = string.Empty;
            // Default file-format version, written into every newly created instance.
            _FileVersion = "1.1.0.0" ;

            // This runs last so the built-in special values are added to the freshly created empty
            // dictionary.
            this.InitSpecialValues();

        }

        /// <summary>
        /// 特殊値をセットする
        /// </summary>
        private void InitSpecialValues() 
        {
            // Assignment through the indexer adds a missing key or replaces an existing value and
            // never throws on duplicates. Calling this method again only restores the 48 built-in
            // entries and leaves other keys untouched. Keys are written in their shortest form,
            // e.g. "9.997E+99" with no trailing zero.
            _SpecialValues["9.9999E+99"] = "OVER";
            _SpecialValues["9.9998E+99"] = "MINUSOVER";
            _SpecialValues["9.9997E+99"] = "BURNOUT";
            _SpecialValues["9.9996E+99"] = "NONE";
            _SpecialValues["9.9995E+99"] = "ERROR";
            _SpecialValues["9.9994E+99"] = "BAR";
            _SpecialValues["9.9993E+99"] = "INVALID";
            _SpecialValues["9.9992E+99"] = "C_TIMEOUT";
            _SpecialValues["9.9991E+99"] = "C_ERROR";
            _SpecialValues["9.9979E+99"] = "DEVICE_ERROR";
            _SpecialValues["9.9978E+99"] = "OVERHEAT";
            _SpecialValues["9.9977E+99"] = "C_CHECK_HI_ERROR";
            _SpecialValues["9.9976E+99"] = "C_CHECK_LO_ERROR";
            _SpecialValues["9.9975E+99"] = "C_CHECK_HL_ERROR";
            _SpecialValues["9.9974E+99"] = "C_CHECK_HI_ERROR_B";
            _SpecialValues["9.9973E+99"] = "C_CHECK_LO_ERROR_B";
            _SpecialValues["9.9972E+99"] = "C_CHECK_HL_ERROR_B";
            _SpecialValues["9.9971E+99"] = "C_CHECK_HI_ERROR_A";
            _SpecialValues["9.997E+99"] = "C_CHECK_LO_ERROR_A";
            _SpecialValues["9.9969E+99"] = "C_CHECK_HL_ERROR_A";
            _SpecialValues["9.9968E+99"] = "C_CHECK_FAIL";
            _SpecialValues["9.9967E+99"] = "DISCHARGE_ERROR";
            _SpecialValues["9.9966E+99"] = "V_OVER";
            _SpecialValues["9.9965E+99"] = "OVER_VOLTAGE";
            _SpecialValues["9.9964E+99"] = "OVER_CURRENT";
            _SpecialValues["9.9963E+99"] = "DISP_OUT";
            _SpecialValues["9.9962E+99"] = "RANGE_OVER";
            _SpecialValues["9.9961E+99"] = "RANGE_UNDER";
            _SpecialValues["9.996E+99"] = "SIG_LEV_ERROR";
            _SpecialValues["9.9959E+99"] = "CV_ERROR";
            _SpecialValues["9.9958E+99"] = "HI_Z";
            _SpecialValues["9.9957E+99"] = "UNBALANCED";
            _SpecialValues["9.9956E+99"] = "INVALID_CORR";
            _SpecialValues["9.9955E+99"] = "REFERENCE_VALUE";
            _SpecialValues["9.9954E+99"] = "NORMALITY";
            _SpecialValues["9.9953E+99"] = "UNMEASURED";
            _SpecialValues["9.9952E+99"] = "NOCOMP";
            _SpecialValues["9.9951E+99"] = "NO_JUDGE";
            _SpecialValues["9.995E+99"] = "PASS";
            _SpecialValues["9.9949E+99"] = "FAIL";
            _SpecialValues["9.9948E+99"] = "UFAIL";
            _SpecialValues["9.9947E+99"] = "LFAIL";
            _SpecialValues["9.9946E+99"] = "ULFAIL";
            _SpecialValues["9.9945E+99"] = "HI";
            _SpecialValues["9.9944E+99"] = "IN";
            _SpecialValues["9.9943E+99"] = "LO";
            _SpecialValues["9.9942E+99"] = "SUB_NG";
            _SpecialValues["9.9941E+99"] = "OUT_OF_BINS";
        }
        #region inner class

        /// <summary>
        /// 表示色
        /// </summary>
        [DataContract]
        public class Color
        {
            /// <summary>
            /// Each component is stored as hex text, for example "FF" for 255. These three strings
            /// are what gets serialized; _ColorValue is derived from them.
            /// </summary>
            [DisplayName("R"), DataMember(Order = 0, Name = "r")] public string _R { get; set; }
            [DisplayName("G"), DataMember(Order = 1, Name = "g")] public string _G { get; set; }
            [DisplayName("B"), DataMember(Order = 2, Name = "b")] public string _B { get; set; }

            /// <summary>
            /// Not a data member, so it is never serialized. The getter parses each string as base
            /// 16: "FF", "80", "00" give (255, 128, 0), and FromArgb with three arguments makes it
            /// fully opaque. Text that is not valid hex throws FormatException, and a value above
            /// 255 such as "100" makes FromArgb throw ArgumentException.
            /// </summary>
            public System.Drawing.Color _ColorValue
            {
                get => System.Drawing.Color.FromArgb(Convert.ToInt32(_R, 16), Convert.ToInt32(_G, 16), Convert.ToInt32(_B, 16));
                set
                {
                    // X2 gives two uppercase hex digits, so 10 becomes "0A". The alpha channel of
                    // the assigned color is dropped, and reading it back always yields full
                    // opacity.
                    _R = value.R.ToString("X2", CultureInfo.InvariantCulture);
                    _G = value.G.ToString("X2", CultureInfo.InvariantCulture);
                    _B = value.B.ToString("X2", CultureInfo.InvariantCulture);
                }
            }

            public Color()
            {
                Init();
            }

            /// <summary>
            /// Copies the three strings. The argument must not be null.
            /// </summary>
            public Color(Color other)
            {
                _R = other._R;
                _G = other._G;
                _B = other._B;
            }

            /// <summary>
            /// Resets the components to "00" before reading, so a component absent from the JSON
            /// reads as 0.
            /// </summary>
            [OnDeserializing]
            internal void OnDeserializing(StreamingContext sc)
            {
                Init();

            }

            /// <summary>
            /// 初期化
            /// </summary>
            private void Init()
            {
                _R = "00";
                _G = "00";
                _B = "00";
            }
        }

        /// <summary>
        /// 装置情報
        /// </summary>
        [DataContract]
        public class Instrument
        {
            [DisplayName("Model No."), DataMember(Order = 0, Name = "model")]   public string _Model  { get; set; }
            [DisplayName("Serial No."), DataMember(Order = 1, Name = "serial")] public string _Serial { get; set; }
            [DisplayName("Name"), DataMember(Order = 2, Name = "name")]         public string _Name   { get; set; }
            /// <summary>
            /// Joins model and serial with '#', so "M1" and "123" give "M1#123". With the defaults
            /// it yields just "#". Marked IgnoreDataMember, so it is not written to the file.
            /// </summary>
            [IgnoreDataMember] public string ModelAndSerial => $"{_Model}#{_Serial}";

            public Instrument()
            {
                Init();
            }

            /// <summary>
            /// Field-by-field copy of three strings. The argument must not be null.
            /// </summary>
            public Instrument(Instrument other)
            {
                this._Model  = other._Model;
                this._Serial = other._Serial;
                this._Name   = other._Name; 
            }

            [OnDeserializing]
            internal void OnDeserializing(StreamingContext sc)
            {
                Init();

            }

            /// <summary>
            /// 初期化
            /// </summary>
            private void Init()
            {
                _Model = string.Empty;
                _Serial = string.Empty;
                _Name = string.Empty;
            }
        }


        /// <summary>
        /// 測定時刻情報
        /// </summary>
        [DataContract]
        public class Time
        {
            /// <summary>
            /// Start and stop are longs, defaulting to 0. The time encoding is defined by
            /// DateTimeTickConverter, which is used only for property display and editing.
            /// </summary>
            [DisplayName("Start"), DataMember(Order = 0, Name = "start"),
             TypeConverter(typeof(DateTimeTickConverter))]          public long _Start      { get; set; }
            [DisplayName("Stop"), DataMember(Order = 1, Name = "stop"),
             TypeConverter(typeof(DateTimeTickConverter))]          public long _Stop       { get; set; }
            [DisplayName("Interval"), DataMember(Order = 2, Name = "interval"),
            TypeConverter(typeof(IntervalConverter))]               public Interval _Interval  { get; set; }
            [DisplayName("Trigger"), DataMember(Order = 3, Name = "trigger"), 
             TypeConverter(typeof(TriggerConverter))]               public Trigger _Trigger    { get; set; }

            /// <summary>
            /// Stored and loaded alongside the start value, and taken from the other instance
            /// when copying.
            /// </summary>
            [DisplayName("Start_100ps_999999900ps"),
            DataMember(Order = 4, Name = "start_100ps_999999900ps"),
             TypeConverter(typeof(DateTimeTickConverter))]          public long _Start_100ps_999999900ps { get; set; }
            [DisplayName("Stop_100ps_999999900ps"),
            DataMember(Order = 5, Name = "stop_100ps_999999900ps"),
             TypeConverter(typeof(DateTimeTickConverter))]          public long _Stop_100ps_999999900ps  { get; set; }

            public Time()
            {
                Init();
            }

            /// <summary>
            /// Interval and Trigger are rebuilt through their own copy constructors. The source
            /// must therefore have non-null _Interval and _Trigger, or a NullReferenceException
            /// follows.
            /// </summary>
            public Time(Time other)
            {
                this._Start     = other._Start;
                this._Stop      = other._Stop;
                this._Interval  = new Interval(other._Interval);
                this._Trigger   = new Trigger(other._Trigger);

                // A copy keeps both of these values from the source.
                this._Start_100ps_999999900ps = other._Start_100ps_999999900ps;
                this._Stop_100ps_999999900ps = other._Stop_100ps_999999900ps;
            }

            [OnDeserializing]
            internal void OnDeserializing(StreamingContext sc)
            {
                Init();

            }

            /// <summary>
            /// 初期化
            /// </summary>
            private void Init()
            {
                // Both time pairs reset to 0, and fresh Interval and Trigger objects are created
                // so nested members are never null.
                _Start = 0;
                _Stop = 0;
                _Interval = new Interval();
                _Trigger = new Trigger();
                _Start_100ps_999999900ps = 0;
                _Stop_100ps_999999900ps = 0;
            }

            #region inner class
            /// <summary>
            /// データ点間隔情報
            /// </summary>
            [DataContract]
            public class Interval
            {
                /// <summary>
                /// Interval settings. Init gives _IsFixed false, an empty type, a 0.0 interval and
                /// category "NORMAL".
                /// </summary>
                [DisplayName("Fixed"), DataMember(Order = 0, Name = "is_fixed")]    public bool   _IsFixed      { get; set; }
                [DisplayName("Type"), DataMember(Order = 1, Name = "type")]         public string _Type         { get; set; }
                [DisplayName("Interval"), DataMember(Order = 2, Name = "interval")] public double  _Interval     { get; set; }
                [DisplayName("Category"), DataMember(Order = 3, Name = "category")] public string _Category     { get; set; }
                public Interval()
                {
                    Init();
                }

                public Interval(Interval other)
                {
                    this._IsFixed  = other._IsFixed;
                    this._Type     = other._Type;
                    this._Interval = other._Interval;
                    this._Category = other._Category;
                }

                [OnDeserializing]
                internal void OnDeserializing(StreamingContext sc)
                {
                    Init();

                }

                /// <summary>
                /// 初期化
                /// </summary>
                private void Init()
                {
                    _IsFixed = false;
                    _Type = string.Empty;
                    _Interval = 0.0;
                    // "NORMAL" is the only non-empty default in Interval, so a file without a
                    // category reads back as "NORMAL" rather than empty.
                    _Category = "NORMAL";
                }
            }

            /// <summary>
            /// トリガ情報
            /// </summary>
            [DataContract]
            public class Trigger
            {
                /// <summary>
                /// The two flags and the two trigger values are independent fields. Nothing here
                /// requires a value to be set when its flag is true. All four default to false or
                /// 0.
                /// </summary>
                [DisplayName("Start"), DataMember(Order = 0, Name = "is_start")] public bool _IsStart { get; set; }
                [DisplayName("Stop"), DataMember(Order = 1, Name = "is_stop")]   public bool _IsStop  { get; set; }
                [DisplayName("Start Trigger"), DataMember(Order = 2, Name = "start")] public long _Start { get; set; }
                [DisplayName("Stop Trigger"), DataMember(Order = 3, Name = "stop")]   public long _Stop { get; set; }

                public Trigger()
                {
                    Init();
                }

                public Trigger(Trigger other)
                {
                    this._IsStart   = other._IsStart;
                    this._IsStop    = other._IsStop;
                    this._Start     = other._Start;
                    this._Stop      = other._Stop;
                }

                [OnDeserializing]
                internal void OnDeserializing(StreamingContext sc)
                {
                    Init();

                }

                /// <summary>
                /// 初期化
                /// </summary>
                private void Init()
                {
                    _IsStart = false;
                    _IsStop = false;
                    _Start = 0;
                    _Stop = 0;
                }
            }


            #endregion
        }



        /// <summary>
        /// 値情報
        /// </summary>
        [DataContract]
        public class Value
        {
            /// <summary>
            /// The property initializers below run before any constructor body. Both constructors
            /// then overwrite those values, through Init or by copying, so Init is what actually
            /// decides the defaults.
            /// </summary>
            [DisplayName("Unit"), DataMember(Order = 0, Name = "unit")]                 public string   _Unit               { get; set; }
            [DisplayName("Unit Prefix"), DataMember(Order = 1, Name = "unit_prefix")]   public string   _UnitPrefix         { get; set; }
            [DisplayName("Display Limit (Upper)"), DataMember(Order = 2, Name = "upper")] public double _Upper              { get; set; }
            [DisplayName("Display Limit (Lower)"), DataMember(Order = 3, Name = "lower")] public double _Lower              { get; set; }
            [DisplayName("Resolution"), DataMember(Order = 4, Name = "resolution")]     public int      _Resolution         { get; set; }
            [DisplayName("Number of Decimal Places"), DataMember(Order = 5, Name = "decimal_place_number")]    
                                                                                        public int      _DecimalPlaceNumber { get; set; } = 4;
            [DisplayName("Display Type"), DataMember(Order = 6, Name = "display_style")] public int     _DisplayType        { get; set; }
            [DisplayName("Axis Auto Scale"), DataMember(Order = 7, Name = "is_axis_autoscale")]    
                                                                                        public bool     _IsAxisAutoScale    { get; set; } = true;
            [DisplayName("Statistics"), DataMember(Order = 8, Name = "statistic"),
            TypeConverter(typeof(StatisticConverter))]
                                                                                        public Statistic _Statistic         { get; set; }
            [DisplayName("Scaling"), DataMember(Order = 9, Name = "scaling"),           
            TypeConverter(typeof(ScalingConverter))]                                    public Scaling  _Scaling            { get; set; }
            [DisplayName("Calc"), DataMember(Order = 10, Name = "calc"),                
             TypeConverter(typeof(CalcConverter))]                                      public Calc     _Calc               { get; set; } = new Calc();
            [DisplayName("Alarm"), DataMember(Order = 11, Name = "is_alarm")]           public bool     _IsAlarm            { get; set; }
            /// <summary>
            /// Default alarm thresholds are +3.4e38 and -3.4e38. Init sets the same pair, and
            /// _IsAlarm starts false.
            /// </summary>
            [DisplayName("Alarm Value (Hi)"), DataMember(Order = 12, Name = "alarm_hi_value")]
                                                                                        public double   _AlarmHiValue       { get; set; } = 3.4e38;
            [DisplayName("Alarm Value (Lo)"), DataMember(Order = 13, Name = "alarm_lo_value")]
                                                                                        public double   _AlarmLoValue       { get; set; } = -3.4e38;

            public Value()
            {
                Init();
            }

            /// <summary>
            /// Scalars are copied directly, while Statistic, Scaling and Calc are rebuilt. The
            /// source's nested objects must be non-null, or a NullReferenceException follows.
            /// </summary>
            public Value(Value other)
            {
                this._Unit              = other._Unit;
                this._UnitPrefix        = other._UnitPrefix;
                this._Upper             = other._Upper;
                this._Lower             = other._Lower;
                this._Resolution        = other._Resolution;
                this._DecimalPlaceNumber= other._DecimalPlaceNumber;
                this._DisplayType       = other._DisplayType;
                this._IsAxisAutoScale   = other._IsAxisAutoScale;
                this._Statistic         = new Statistic(other._Statistic);
                this._Scaling           = new Scaling(other._Scaling);
                this._Calc              = new Calc(other._Calc);
                this._IsAlarm           = other._IsAlarm;
                this._AlarmHiValue      = other._AlarmHiValue;
                this._AlarmLoValue      = other._AlarmLoValue;
            }

            [OnDeserializing]
            internal void OnDeserializing(StreamingContext sc)
            {
                Init();

            }

            /// <summary>
            /// 初期化
            /// </summary>
            private void Init()
            {
                _Unit = string.Empty;
                _UnitPrefix = string.Empty;
                _Upper = 0;
                _Lower = 0;
                // Defaults are resolution 9, four decimal places, display type 0 and axis
                // autoscale on. Display limits are both 0 until set.
                _Resolution = 9;
                _DecimalPlaceNumber = 4;
                _DisplayType = 0;
                _IsAxisAutoScale = true;
                _Statistic = new Statistic();
                _Scaling = new Scaling();
                _Calc = new Calc();
                _IsAlarm = false;
                _AlarmHiValue = 3.4e38;
                _AlarmLoValue = -3.4e38;
            }

            #region inner class

            /// <summary>
            /// 統計情報
            /// </summary>
            [DataContract]
            public class Statistic
            {
                /// <summary>
                /// Holds maximum and minimum values with their indexes, plus an average. All of
                /// them start at 0 and are copied field by field.
                /// </summary>
                [DisplayName("Max Index"), DataMember(Order = 0, Name = "max_index")]   public long   _MaxIndex { get; set; }
                [DisplayName("Max Value"), DataMember(Order = 1, Name = "max")]         public double _Max      { get; set; }
                [DisplayName("Min Index"), DataMember(Order = 2, Name = "min_index")]   public long   _MinIndex { get; set; }
                [DisplayName("Min Value"), DataMember(Order = 3, Name = "min")]         public double _Min      { get; set; }
                [DisplayName("Avg"), DataMember(Order = 4, Name = "avg")]               public double _Avg      { get; set; }


                public Statistic()
                {
                    Init();
                }

                public Statistic(Statistic other)
                {
                    this._MaxIndex = other._MaxIndex;
                    this._Max      = other._Max;
                    this._MinIndex = other._MinIndex;
                    this._Min      = other._Min;
                    this._Avg      = other._Avg;
                }

                [OnDeserializing]
                internal void OnDeserializing(StreamingContext sc)
                {
                    Init();

                }

                /// <summary>
                /// 初期化
                /// </summary>
                private void Init()
                {
                    _MaxIndex = 0;
                    _Max = 0;
                    _MinIndex = 0;
                    _Min = 0;
                    _Avg = 0;
                }
            }


            /// <summary>
            /// スケーリング
            /// </summary>
            [DataContract]
            public class Scaling
            {
                /// <summary>
                /// Scaling settings. Init turns scaling off with rate 1, offset 0 and an empty
                /// unit.
                /// </summary>
                [DisplayName("Scaling"), DataMember(Order = 0, Name = "is_scaling")]   public bool   _IsScaling   { get; set; }
                [DisplayName("Rate"), DataMember(Order = 1, Name = "rate")]            public double _Rate        { get; set; }
                [DisplayName("Offset"), DataMember(Order = 2, Name = "offset")]        public double _Offset      { get; set; }
                [DisplayName("Unit"), DataMember(Order = 3, Name = "unit")]            public string _Unit        { get; set; }

                public Scaling()
                {
                    Init();
                }

                public Scaling(Scaling other)
                {
                    this._IsScaling = other._IsScaling;
                    this._Rate      = other._Rate;
                    this._Offset    = other._Offset;
                    this._Unit      = other._Unit;
                }

                [OnDeserializing]
                internal void OnDeserializing(StreamingContext sc)
                {
                    Init();

                }

                /// <summary>
                /// 初期化
                /// </summary>
                private void Init()
                {
                    _IsScaling = false;
                    _Rate = 1;
                    _Offset = 0;
                    _Unit = string.Empty;
                }
            }

            /// <summary>
            /// 演算情報
            /// </summary>
            [DataContract]
            public class Calc
            {
                /// <summary>
                /// _Channels lists the channels that take part in the calculation, and _Formula is
                /// kept as plain text. Init leaves the list empty and the formula empty.
                /// </summary>
                [DisplayName("Calc Channel"), DataMember(Order = 0, Name = "is_calc")] public bool _IsCalc { get; set; }

                [DisplayName("Channels"), 
                 DataMember(Order = 1, Name = "channels"),
                 TypeConverter(typeof(InterChannelListConverter))]                     public List<InterChannel> _Channels { get; set; } = new List<InterChannel>();
                [DisplayName("Formula"), DataMember(Order = 2, Name = "formula")]      public string _Formula { get; set; } = string.Empty;
                public Calc()
                {
                    Init();
                }

                public Calc(Calc other)
                {
                    _IsCalc     = other._IsCalc;
                    // Each InterChannel is copied individually, so the list and its items are
                    // independent of the source. A null source list becomes an empty list.
                    _Channels   = other._Channels == null ? new List<InterChannel>() : other._Channels.Select(c => new InterChannel(c)).ToList();
                    _Formula    = other._Formula; 
                }

                [OnDeserializing]
                internal void OnDeserializing(StreamingContext sc)
                {
                    Init();

                }

                /// <summary>
                /// 初期化
                /// </summary>
                private void Init()
                {
                    _IsCalc = false;
                    // A new list on each Init means an instance never shares its channel list with
                    // another one.
                    _Channels = new List<InterChannel>();
                    _Formula = string.Empty;
                }

                /// <summary>
                /// 演算で使用するチャンネル情報
                /// </summary>
                [DataContract]
                public class InterChannel
                {
                    /// <summary>
                    /// Id and alias default to empty strings, through the initializers, Init and
                    /// the deserialization hook alike.
                    /// </summary>
                    [DisplayName("Id"), DataMember(Order = 0, Name = "id")]     public string _Id    { get; set; } = string.Empty;
                    [DisplayName("Alias"), DataMember(Order = 1, Name = "alias")] public string _Alias { get; set; } = string.Empty;

                    public InterChannel()
                    {
                        Init();
                    }

                    public InterChannel(InterChannel other)
                    {
                        this._Id    = other._Id;
                        this._Alias = other._Alias;
                    }

                    [OnDeserializing]
                    internal void OnDeserializing(StreamingContext sc)
                    {
                        Init();

                    }

                    /// <summary>
                    /// 初期化
                    /// </summary>
                    private void Init()
                    {
                        _Id     = string.Empty;
                        _Alias  = string.Empty;
                    }
                }
            }
            #endregion
        }


        /// <summary>
        /// データ情報(実データファイルに関する情報)
        /// </summary>
        [DataContract]
        public class Data
        {
            /// <summary>
            /// Describes where the sample data for this channel is stored. Defaults are empty
            /// strings and zero counts, with fresh Aggr and Direct objects.
            /// </summary>
            [DisplayName("ID"), DataMember(Order = 0, Name = "id")]                             public string  _Id          { get; set; }
            [DisplayName("Relative Directory"), DataMember(Order = 1, Name = "dir")]            public string  _Dir         { get; set; }
            [DisplayName("Start Position"), DataMember(Order = 2, Name = "position")]           public long    _Position    { get; set; }
            [DisplayName("Data Count"), DataMember(Order = 3, Name = "count")]                  public long    _Count       { get; set; }
            [DisplayName("Value Type"), DataMember(Order = 4, Name = "value_type")]             public string  _ValueType   { get; set; }
            [DisplayName("Value Length"), DataMember(Order = 5, Name = "value_length")]         public int     _ValueLength { get; set; }
            [DisplayName("Aggregation"), DataMember(Order = 6, Name = "aggr"),
            TypeConverter(typeof(AggrConverter))]                                               public Aggr    _Aggr        { get; set; }

            [DisplayName("Direct One File"), DataMember(Order = 7, Name = "direct_one_file"),
            TypeConverter(typeof(DirectConverter))]                                             public Direct  _Direct { get; set; }
            public Data()
            {
                Init();
            }

            public Data(Data other)
            {
                 this._Id           = other._Id;
                 this._Dir          = other._Dir;
                 this._Position     = other._Position;
                 this._Count        = other._Count;
                 this._ValueType    = other._ValueType;
                 this._ValueLength  = other._ValueLength;
                 // Aggr and Direct are copied deeply, so the source's _Aggr and _Direct must be
                 // non-null.
                 this._Aggr         = new Aggr(other._Aggr);
                 this._Direct       = new Direct(other._Direct);
            }

            [OnDeserializing]
            internal void OnDeserializing(StreamingContext sc)
            {
                Init();

            }

            /// <summary>
            /// 初期化
            /// </summary>
            private void Init()
            {
                _Id = string.Empty;
                _Dir = string.Empty;
                _Position = 0L;
                _Count = 0L;
                _ValueType = string.Empty;
                _ValueLength = 0;
                _Aggr = new Aggr();
                _Direct = new Direct();
            }
            #region inner class

            /// <summary>
            /// 集約情報
            /// </summary>
            [DataContract]
            public class Aggr
            {
                /// <summary>
                /// Holds a factor, a maximum level and a list of per-level entries. Init sets both
                /// numbers to 0 and an empty list.
                /// </summary>
                [DisplayName("Factor"), DataMember(Order = 0, Name = "factor")]                 public int _Factor { get; set; }
                [DisplayName("Max Level"), DataMember(Order = 1, Name = "max_level")]           public int _MaxLevel { get; set; }
                [DisplayName("List"), DataMember(Order = 2, Name = "list"),
                TypeConverter(typeof(AggrListConverter))]                                       public List<AggrData> _List { get; set; }
                public Aggr()
                {
                    Init();
                }

                public Aggr(Aggr other)
                {
                    _Factor   = other._Factor;
                    _MaxLevel = other._MaxLevel;
                    // Each AggrData is copied into a new list. A null source list becomes empty
                    // rather than null.
                    _List     = other._List == null ? new List<AggrData>() : other._List.Select(a => new AggrData(a)).ToList();
                }

                [OnDeserializing]
                internal void OnDeserializing(StreamingContext sc)
                {
                    Init();

                }

                /// <summary>
                /// 初期化
                /// </summary>
                private void Init()
                {
                    _Factor = 0;
                    _MaxLevel = 0;
                    _List = new List<AggrData>();
                }

                #region inner class

                /// <summary>
                /// 集約データ情報
                /// </summary>
                [DataContract]
                public class AggrData
                {
                    /// <summary>
                    /// Each entry records a level, its unit, start position, element count and
                    /// element length. All start at 0.
                    /// </summary>
                    [DisplayName("Level"), DataMember(Order = 0, Name = "level")]               public int  _Level          { get; set; }
                    [DisplayName("Aggregation Unit"), DataMember(Order = 1, Name = "unit")]     public long _Unit           { get; set; }
                    [DisplayName("Start Position"), DataMember(Order = 2, Name = "position")]   public long _Position       { get; set; }
                    [DisplayName("Count"), DataMember(Order = 3, Name = "element_count")]       public long _ElementCount   { get; set; }
                    [DisplayName("Length"), DataMember(Order = 4, Name = "element_length")]     public int  _ElementLength  { get; set; }
                    public AggrData()
                    {
                        Init();
                    }

                    public AggrData(AggrData other)
                    {
                        // Copies all five values. The argument must not be null.
                        _Level          = other._Level;
                        _Unit           = other._Unit;
                        _Position       = other._Position;
                        _ElementCount   = other._ElementCount;
                        _ElementLength  = other._ElementLength; 
                    }

                    [OnDeserializing]
                    internal void OnDeserializing(StreamingContext sc)
                    {
                        Init();

                    }

                    /// <summary>
                    /// 初期化
                    /// </summary>
                    private void Init()
                    {
                        _Level = 0;
                        _Unit = 0L;
                        _Position = 0L;
                        _ElementCount = 0L;
                        _ElementLength = 0; 
                    }
                }
                #endregion

            }


            /// <summary>
            /// ダイレクトアクセス情報
            /// </summary>
            [DataContract]
            public class Direct
            {
                /// <summary>
                /// The serialized name of _StripOffset is "stripe_offset". Any JSON written
                /// elsewhere must use that name for the value to load.
                /// </summary>
                [DisplayName("Data Channel Type"), DataMember(Order = 0, Name = "data_channel_type")] public string _DataChannelType   { get; set; }
                [DisplayName("Data File Name"), DataMember(Order = 1, Name = "data_file_name")]       public string _DataFileName      { get; set; }
                [DisplayName("Data Top Position"), DataMember(Order = 2, Name = "data_top_position")] public long   _DataTopPosition    { get; set; }
                [DisplayName("Data Endian"), DataMember(Order = 3, Name = "data_endian")]             public string _DataEndian        { get; set; }
                [DisplayName("Number Of Channel"), DataMember(Order = 4, Name = "number_of_channel")] public int    _NumberOfChannel    { get; set; }
                [DisplayName("Sample Size"), DataMember(Order = 5, Name = "sample_size")]             public int    _SampleSize         { get; set; }
                [DisplayName("Data Mode"), DataMember(Order = 6, Name = "data_mode")]                 public string _DataMode           { get; set; }
                [DisplayName("Stripe Offset"), DataMember(Order = 7, Name = "stripe_offset")]         public int    _StripOffset        { get; set; }
                [DisplayName("Is Logic Data"), DataMember(Order = 8, Name = "is_logic_data")]         public bool   _IsLogicData        { get; set; }
                [DisplayName("Logic Position"), DataMember(Order = 9, Name = "logic_position")]       public long   _LogicPosition     { get; set; }
                [DisplayName("Wire Info"), DataMember(Order = 10, Name = "wire_info")]                public string _WireInfo     { get; set; }                    


                public Direct()
                {
                    Init();
                }

                public Direct(Direct other)
                {
                    _DataChannelType    = other._DataChannelType;
                    _DataFileName       = other._DataFileName;
                    _DataTopPosition    = other._DataTopPosition;
                    _DataEndian         = other._DataEndian;
                    _NumberOfChannel    = other._NumberOfChannel;
                    _SampleSize         = other._SampleSize;
                    _DataMode           = other._DataMode;
                    _StripOffset        = other._StripOffset;
                    _IsLogicData        = other._IsLogicData;
                    _LogicPosition      = other._LogicPosition;
                    _WireInfo           = other._WireInfo;
                }

                [OnDeserializing]
                internal void OnDeserializing(StreamingContext sc)
                {
                    Init();

                }

                /// <summary>
                /// 初期化
                /// </summary>
                private void Init()
                {
                    // Defaults are "EACH_FILE", "LE" and "SIMPLE" for the three mode strings, with
                    // zeros, false and empty strings elsewhere. The deserialization hook applies
                    // the same values, so any of these absent from a file read back as these
                    // defaults.
                    _DataChannelType = "EACH_FILE";
                    _DataFileName = string.Empty;
                    _DataTopPosition = 0L;
                    _DataEndian = "LE";
                    _NumberOfChannel = 0;
                    _SampleSize = 0;
                    _DataMode = "SIMPLE";
                    _StripOffset = 0;
                    _IsLogicData = false;
                    _LogicPosition = 0L;
                    _WireInfo = string.Empty;
                }
            }


            #endregion
        }
        #endregion
    }
}
