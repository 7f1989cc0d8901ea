/*
 * Defines serializable settings objects for bar, vector-list and waveform graph displays, plus a
 * process-wide holder for logging counters. Each settings class is a data contract: its property
 * initializers give a newly constructed object its defaults. Its OnDeserializing hook calls
 * Default so that an object built by the serializer, which runs no constructors or initializers,
 * starts from the same values before stored members overwrite them. Nested settings objects (line
 * types, units, reference lines, display-item maps) are swapped for fresh instances in Default
 * rather than reset in place. AppGlobalVariable is a single shared instance whose constructor
 * creates a logging manager and a per-operation counter map that UpdateLoggingOperation
 * increments.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Appearance of one drawn line; Style and Width are plain integers, both 0 by default, with
    /// the color black unless a caller overrides it.
    /// </summary>
    [DataContract]
    public class PW336XLineType
    {

        [DataMember]
        public int Style { get; set; }
        [DataMember]
        public int Width { get; set; }
        [DataMember]
        public Color Color { get; set; } = Color.Black;
        [DataMember]
        public bool Visible { get; set; } = true;

        /// <summary>
        /// デシリアライズされる(初期処理が走らない)とき
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            // Runs before any stored member is read, so every member Default sets that is absent
            // from the stored data keeps Default's value instead of the zero value the serializer
            // would otherwise leave.
            Default();
        }

        public void Default()
        {
            Style = 0;
            Width = 0;
            Color = Color.Black;
        }



    }
    /// <summary>
    /// Colors, axis lines and the reference line for a bar graph, with the reference line hidden
    /// and HighValue at 0.0 until set.
    /// </summary>
    [DataContract]
    public class PW336XBarGraphParam
    {
        [DataMember]
        public Color BackColor { get; set; }  = SystemColors.Control;
        [DataMember]
        public Color GraphColor { get; set; }  = Color.White;
        [DataMember]
        public Color BarColor { get; set; } = Color.SkyBlue;
        [DataMember]
        public Color BorderColor { get; set; } = Color.Black;
        [DataMember]
        public bool DisplayVerticalAxis { get; set; } = true;
        [DataMember]
        public PW336XLineType VerticalAxis { get; set; } = new PW336XLineType { Color = Color.Gray };
        [DataMember]
        public bool DisplayHorizontalAxis { get; set; } = true;
        [DataMember]
        public PW336XLineType HorizontalAxis { get; set; } = new PW336XLineType { Color = Color.Gray };
        [DataMember]
        public Color CursorColor { get; set; } = Color.Yellow;
        [DataMember]
        public PW336XLineType RefLine { get; set; } = new PW336XLineType { Color = Color.Red };
        [DataMember]
        public bool DisplayRefLine { get; set; }
        [DataMember]
        public double RefLineValue { get; set; }
        [DataMember]
        public double HighValue { get; set; }
        [DataMember]
        public bool AutoCalc { get; set; } = true;
        /// <summary>
        /// デシリアライズされる(初期処理が走らない)とき
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            Default();
        }

        public void Default()
        {
            // Fresh line objects are created first because the colors below are assigned onto
            // them; each starts black from its own initializer, so the later gray and red
            // assignments are what make the result match the property initializers.
            VerticalAxis = new PW336XLineType();
            HorizontalAxis = new PW336XLineType();
            RefLine = new PW336XLineType();
            BackColor = SystemColors.Control;
            GraphColor = Color.White;
            BarColor = Color.SkyBlue;
            BorderColor = Color.Black;
            VerticalAxis.Color = Color.Gray;
            HorizontalAxis.Color = Color.Gray;
            CursorColor = Color.Yellow;
            DisplayRefLine = false;
            RefLine.Color = Color.Red;
            RefLineValue = 0.0;
            HighValue = 0.0;
            AutoCalc = true;
        }
    }

    /// <summary>
    /// Groups one PW336XUnit per displayed quantity under a shared IsAuto flag.
    /// </summary>
    [DataContract]
    public class PW336XBarVectListCommon
    {

        [DataMember]
        public bool IsAuto { get; set; } = true;
        [DataMember]
        public PW336XUnit PLevel { get; set; } = new PW336XUnit();
        [DataMember]
        public PW336XUnit ULevel { get; set; } = new PW336XUnit();
        [DataMember]
        public PW336XUnit ILevel { get; set; } = new PW336XUnit();
        [DataMember]
        public PW336XUnit POffnd { get; set; } = new PW336XUnit();
        [DataMember]
        public PW336XUnit Phase { get; set; } = new PW336XUnit();

        /// <summary>
        /// デシリアライズされる(初期処理が走らない)とき
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            Default();
        }

        public void Default()
        {
            IsAuto = true;
            // Each unit is replaced by a new object, so a reference to an old unit held elsewhere
            // no longer reflects this instance after Default runs.
            PLevel = new PW336XUnit();
            ULevel = new PW336XUnit();
            ILevel = new PW336XUnit();
            POffnd = new PW336XUnit();
            Phase = new PW336XUnit();
        }

        /// <summary>
        /// Per-quantity number format: MeasureDecimals defaults to 2 and SupplementaryUnit to 0.0,
        /// both in the initializers and in Default.
        /// </summary>
        [DataContract]
        public class PW336XUnit
        {
            [DataMember]
            public int MeasureDecimals { get; set; } = 2;
            [DataMember]
            public double SupplementaryUnit { get; set; }

            /// <summary>
            /// デシリアライズされる(初期処理が走らない)とき
            /// </summary>
            /// <param name="sc"></param>
            [OnDeserializing]
            internal void OnDeserializing(StreamingContext sc)
            {
                Default();
            }

            public void Default()
            {
                MeasureDecimals = 2;
                SupplementaryUnit = 0.0;
            }
        }
    }
    /// <summary>
    /// Layout and text-size options shared by the bar and vector list views.
    /// </summary>
    [DataContract]
    public class PW336XBarVectListOther
    {
        #region 編集
        /// <summary>
        /// グラフ ゼロ固定
        /// </summary>
        [DataMember]
        public bool GraphZeroFix { get; set; } = true;
        /// <summary>
        /// カーソルを分けて描く
        /// </summary>
        [DataMember]
        public bool GraphCursorSeparately { get; set; } = false;
        /// <summary>
        /// カーソル線表示
        /// </summary>
        [DataMember]
        public bool GraphCursorLineDisplay { get; set; } = true;

        /// <summary>
        /// Sizes are stored in int properties as these values, so callers cast with (int); the
        /// numbering runs from the largest size at 0 to the smallest at 3.
        /// </summary>
        public enum TextSize
        {
            BigSize = 0,
            MidiumSize = 1,
            DefaultSize = 2,
            SmallSize = 3
        }

        /// <summary>
        /// グラフ（目盛・高調波電力）
        /// </summary>
        [DataMember]
        public int TextHarmonicsSize { get; set; } = (int)TextSize.DefaultSize;
        /// <summary>
        /// グラフ（目盛・ベクトル）
        /// </summary>
        [DataMember]
        public int TextVectorSize { get; set; } = (int)TextSize.DefaultSize;
        /// <summary>
        /// Like the two text-size properties above, an int holding a TextSize value, so the
        /// serialized form is a bare number and nothing here limits it to 0–3.
        /// </summary>
        [DataMember]
        public int TextHarmonicsListSize { get; set; } = (int)TextSize.DefaultSize;

        /// <summary>
        /// グラフサイズ
        /// </summary>
        [DataMember]
        public Size GraphSize { get; set; } = new Size(0,0);
        /// <summary>
        /// グラフ反対側と揃える
        /// </summary>
        [DataMember]
        public bool GraphSideSame { get; set; } = false;
        #endregion
        /// <summary>
        /// デシリアライズされる(初期処理が走らない)とき
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            Default();
        }

        /// <summary>
        /// Restores every member to the values its initializer gives, including GraphSize back to 0
        /// by 0.
        /// </summary>
        public void Default()
        {
            GraphZeroFix = true;
            GraphCursorSeparately = false;
            GraphCursorLineDisplay = true;
            GraphSideSame = false;
            TextHarmonicsSize = (int)TextSize.DefaultSize;
            TextVectorSize = (int)TextSize.DefaultSize;
            TextHarmonicsListSize = (int)TextSize.DefaultSize;
            GraphSize = new Size(0, 0);
        }
    }
    /// <summary>
    /// Axis settings for a waveform graph: range (Min -1.0 to Max 1.0 unless automatic), unit,
    /// digits, grid and two reference lines.
    /// </summary>
    [DataContract]
    public class WaveAxisSettingParam
    {
        /// <summary>
        /// One horizontal reference line, hidden at value 0.0 in red with style 0 by default.
        /// </summary>
        [DataContract]
        public class WaveAxisSettingRefLine
        {
            [DataMember]
            public bool IsVisible { get; set; }
            [DataMember]
            public double Value { get; set; }
            [DataMember]
            public Color LineColor { get; set; } = Color.Red;
            [DataMember]
            public int LineStyle { get; set; }

            /// <summary>
            /// デシリアライズされる(初期処理が走らない)とき
            /// </summary>
            /// <param name="sc"></param>
            [OnDeserializing]
            internal void OnDeserializing(StreamingContext sc)
            {
                Default();
            }

            public void Default()
            {
                IsVisible = false;
                Value = 0.0;
                LineColor = Color.Red;
                LineStyle = 0;
            }
        }

        [DataMember]
        public bool IsAxisAuto { get; set; } = true;
        [DataMember]
        public double Min { get; set; } = -1.0;
        [DataMember]
        public double Max { get; set; } = 1.0;
        [DataMember]
        public bool IsAutoUnit { get; set; } = true;
        [DataMember]
        public double UnitValue { get; set; }
        [DataMember]
        public bool IsAutoValue { get; set; } = true;
        [DataMember]
        public int ValueDigit { get; set; } = 2;
        [DataMember]
        public int ValueUnit { get; set; }
        [DataMember]
        public bool IsGrid { get; set; }
        [DataMember]
        public Color GridColor { get; set; } = Color.Black;
        [DataMember]
        public int GridLineStyle { get; set; }
        /// <summary>
        /// Always two slots after construction or Default; when deserializing, the stored array,
        /// whatever its length, replaces the one Default built.
        /// </summary>
        [DataMember]
        public WaveAxisSettingRefLine[] WaveAxisSettingRefLines { get; set; } = new WaveAxisSettingRefLine[2];
        /// <summary>
        /// Not a data member, so it is never written out; a deserialized object has false here, set
        /// by Default.
        /// </summary>
        public bool IsSameGaugeColor { get; set; }
        [DataMember]
        public Color GaugeColor { get; set; } = Color.Black;
        /// <summary>
        /// Fills both reference-line slots so indexes 0 and 1 are non-null on a newly constructed
        /// object.
        /// </summary>
        public WaveAxisSettingParam()
        {
            WaveAxisSettingRefLines[0] = new WaveAxisSettingRefLine();
            WaveAxisSettingRefLines[1] = new WaveAxisSettingRefLine();
        }
        /// <summary>
        /// Picks the gauge color: with IsSameGaugeColor true and GridColor gray the result is gray
        /// whatever GaugeColor holds; with it false, GaugeColor is returned.
        /// </summary>
        public Color GetGaugeColor()
        {
            if (IsSameGaugeColor)
            {
                return GridColor;
            }
            else
            {
                return GaugeColor;
            }
        }
        /// <summary>
        /// デシリアライズされる(初期処理が走らない)とき
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            Default();
        }

        public void Default()
        {
            // The array is re-created before its two slots are filled, so any array previously
            // assigned is dropped rather than edited.
            WaveAxisSettingRefLines = new WaveAxisSettingRefLine[2];
            IsAxisAuto = true;
            Min = -1.0;
            Max = 1.0;
            IsAutoUnit = true;
            UnitValue = 0.0;
            IsAutoValue = true;
            ValueDigit = 2;
            ValueUnit = 0;
            IsGrid = false;
            GridColor = Color.Black;
            GridLineStyle = 0;
            WaveAxisSettingRefLines[0] = new WaveAxisSettingRefLine();
            WaveAxisSettingRefLines[1] = new WaveAxisSettingRefLine();
            IsSameGaugeColor = false;
            GaugeColor = Color.Black;
        }
    }
    /// <summary>
    /// Colors, cursor options and sizes for the waveform graph area, plus a position range that
    /// exists only at run time.
    /// </summary>
    [DataContract]
    public class WaveAxisSettingOther
    {
        [DataMember]
        public int TextSize { get; set; } = (int)PW336XBarVectListOther.TextSize.DefaultSize;
        /// <summary>
        /// StartPos and EndPos are ignored by serialization and untouched by Default, so after
        /// deserializing both are 0.
        /// </summary>
        [IgnoreDataMember]
        public int StartPos { get ; set; }
        [IgnoreDataMember]
        public int EndPos { get; set; }
        [IgnoreDataMember]
        public int RangePos 
        { 
            // Inclusive count of positions: StartPos 10 and EndPos 19 give 10, equal values give
            // 1, and EndPos below StartPos gives 0 or a negative number.
            get { return EndPos - StartPos + 1; }
        }
        [DataMember]
        public Color CursorColorN { get; set; } = Color.Yellow;
        [DataMember]
        public Color CursorColorA { get; set; } = Color.Yellow;
        [DataMember]
        public Color CursorColorB { get; set; } = Color.Yellow;
        [DataMember]
        public Color BackColor { get; set; } = SystemColors.Control;
        [DataMember]
        public Color GraphColor { get; set; } = SystemColors.Window;
        [DataMember]
        public Color GaugeColor { get; set; } = Color.Black;
        [DataMember]
        public Color GraphBorderColor { get; set; } = Color.Black;
        [DataMember]
        public int GraphBorderWidth { get; set; } = 1;
        [DataMember]
        public Size GraphSize { get; set; } = new Size(0, 0);
        [DataMember]
        public bool SelectCursor { get; set; } = true;
        [DataMember]
        public bool CursorLineN { get; set; } = true;
        [DataMember]
        public bool CursorLineAB { get; set; } = true;
        [DataMember]
        public bool IsGaugeOff { get; set; }
        [DataMember]
        public bool CursorTextWhite { get; set; }
        [DataMember]
        public int WidthCursorN { get; set; } = 1;
        [DataMember]
        public int WidthCursorA { get; set; } = 1;
        [DataMember]
        public int WidthCursorB { get; set; } = 1;
        /// <summary>
        /// デシリアライズされる(初期処理が走らない)とき
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            Default();
        }

        /// <summary>
        /// 波形グラフパラメータ初期化
        /// </summary>
        public void Default()
        {
            // Resets colors, border, size and cursor options; StartPos and EndPos are left as they
            // are.
            IsGaugeOff = false;
            TextSize = (int)PW336XBarVectListOther.TextSize.DefaultSize;
            CursorColorN = Color.Yellow;
            CursorColorA = Color.Yellow;
            CursorColorB = Color.Yellow;
            BackColor = SystemColors.Control;
            GraphColor = SystemColors.Window;
            GaugeColor = Color.Black;
            GraphBorderWidth = 1;
            GraphBorderColor = Color.Black;
            GraphSize = new Size(0, 0);

            SelectCursor = true;
            CursorLineN = true;
            CursorLineAB = true;
            CursorTextWhite = false;
            WidthCursorN = 1;
            WidthCursorA = 1;
            WidthCursorB = 1;
        }
    }
    /// <summary>
    /// Pen and marker appearance for one waveform channel.
    /// </summary>
    [DataContract]
    public class WaveGraphChannelParam
    {
        [DataMember]
        public bool Visible { get; set; } = true;
        [DataMember]
        public int PenWidth { get; set; } = 1;
        [DataMember]
        public int PenStyle { get; set; } = 0;
        [DataMember]
        public Color PenColor { get; set; } = Color.Black;
        [DataMember]
        public int MarkSize { get; set; } = 1;
        [DataMember]
        public int MarkStyle { get; set; }
        [DataMember]
        public Color MarkColor { get; set; } = Color.Black;
        [DataMember]
        public bool IsSameColorGraph { get; set; } = true;
        /// <summary>
        /// Ignored by serialization; Default sets it to black, so a deserialized object has black
        /// here regardless of what was assigned before saving.
        /// </summary>
        [IgnoreDataMember]
        public Color DefaultColor { get; set; } = Color.Black;

        /// <summary>
        /// Marker color follows the pen: with IsSameColorGraph true (the default) PenColor is
        /// returned, so marks change with the pen until the flag is cleared and MarkColor takes
        /// effect.
        /// </summary>
        public Color GetMarkColor()
        {
            if (IsSameColorGraph)
            {
                return PenColor;
            }
            else
            {
                return MarkColor;
            }
        }
        /// <summary>
        /// デシリアライズされる(初期処理が走らない)とき
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            Default();
        }

        public void Default()
        {
            Visible = true;
            PenWidth = 1;
            PenStyle = 0;
            PenColor = Color.Black;
            MarkSize = 1;
            MarkStyle = 0;
            MarkColor = Color.Black;
            IsSameColorGraph = true;
            DefaultColor = Color.Black;
        }
    }

    /// <summary>
    /// Text size, digit grouping and per-column visibility for the waveform event list.
    /// </summary>
    [DataContract]
    public class WaveEventListParam
    {
        [DataMember]
        public int TextSize { get; set; }
        [DataMember]
        public Dictionary<string, bool> DisplayItems { get; set; } = new Dictionary<string, bool>();
        [DataMember]
        public bool DigitSeparator { get; set; } = true;

        /// <summary>
        /// デシリアライズされる(初期処理が走らない)とき
        /// </summary>
        /// <param name="sc"></param>
        [OnDeserializing]
        internal void OnDeserializing(StreamingContext sc)
        {
            Default();
        }

        public void Default()
        {
            // Seven column keys, each switched on below; a newly constructed object has an empty
            // map until Default runs.
            var itemAry = new string[]
            {
                "GraphLine",
                "Channel",
                "ValueA",
                "ValueB",
                "ValueRangeAB",
                "ValueMax",
                "ValueMin",
            };
            // BigSize is 0, the same value the int property holds before any assignment.
            TextSize = (int)PW336XBarVectListOther.TextSize.BigSize;
            DigitSeparator = true;
            // A new map replaces any existing one, so keys added earlier are gone after Default.
            DisplayItems = new Dictionary<string, bool>();
            foreach (var item in itemAry)
            {
                DisplayItems[item] = true;
            }
        }
    }

    /// <summary>
    /// アプリケーションで使いまわすデータを管理するクラス
    /// </summary>
    public class AppGlobalVariable
    {
        /// <summary>The current time as text, at the head of each trace line.</summary>
        public static string DATE_FORMAT_STR
        {
            // Current local time with milliseconds; the '/' and ':' in the pattern are replaced by
            // the current culture's date and time separators.
            get { return DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff"); }
        }

        /// <summary>Trace log file without its ".txt" extension; older logs get ".txt.1" and up.</summary>
        public static string TRACELOG_FILENAME = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "BRILAVEL.GENNECT.One.TimeSeries.trace");

        /// <summary>Size at which the trace log is rotated.</summary>
        public static long TRACELOG_MAX_SIZE = 1024 * 1024;

        /// <summary>Number of rotated trace logs kept.</summary>
        public static int TRACELOG_MAX_CNT = 5;

        //アプリケーションで使用するロギングログを管理するクラス
        public One.Common.Model.LoggingLogManager LoggingLogManager
        {
            // Created in the private constructor, so it is non-null unless a caller assigns null.
            get;set;
        }

        /// <summary>
        /// Count per operation name, kept in memory and raised by UpdateLoggingOperation.
        /// </summary>
        public Dictionary<String , Int64> LoggingLogOperation
        {
            get; set;
        }

        /// <summary>
        /// Created once when the type is first used; GetInstance returns this same object on every
        /// call.
        /// </summary>
        private static AppGlobalVariable mAppGlobalVariable = new AppGlobalVariable();
        
        /// <summary>
        /// グローバル変数インスタンスを取得する
        /// </summary>
        /// <returns>アプリケーション内のグローバル変数</returns>
        public static AppGlobalVariable GetInstance()
        {
            return AppGlobalVariable.mAppGlobalVariable;
        }

        /// <summary>
        /// Private, so the static field is the only place an instance is created.
        /// </summary>
        private AppGlobalVariable()
        {
            //ロギングを生成する
            LoggingLogManager = new One.Common.Model.LoggingLogManager(string.Empty);

            // Starts empty; a name gets its first entry when UpdateLoggingOperation is first
            // called with it.
            LoggingLogOperation = new Dictionary<string, long>();
        }

        /// <summary>
        /// Counts one occurrence of an operation name: calling it twice with the same name stores 1
        /// then 2. The map is re-created if it was set to null, and a null name makes the
        /// dictionary throw ArgumentNullException.
        /// </summary>
        public void UpdateLoggingOperation(string operation)
        {
            if(this.LoggingLogOperation == null)
            {
                this.LoggingLogOperation = new Dictionary<string, long>();
            }

            if(this.LoggingLogOperation.ContainsKey(operation))
            {
                this.LoggingLogOperation[operation] += 1;
            }
            else
            {
                this.LoggingLogOperation[operation] = 1;
            }
        }
    }
}
