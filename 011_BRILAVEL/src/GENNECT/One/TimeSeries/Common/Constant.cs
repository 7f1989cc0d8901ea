namespace BRILAVEL.GENNECT.One.TimeSeries.Common
{
    /// <summary>
    /// File names, channel type codes, limits and the axis/cursor enums shared by the import (008),
    /// the model (012) and the viewer (011). The file names of a recorded folder match ImportConstant.
    /// </summary>
    public class Constant
    {
        /// <summary>Folder of arbitrary events inside a recorded folder.</summary>
        public static readonly string ArbEventsFolderName = "arb_events";
        /// <summary>Root folder of the per-channel data folders.</summary>
        public static readonly string ChannelDataRootFolderName = "channel_data";
        /// <summary>Data file inside each channel folder.</summary>
        public static readonly string ChannelDataFileName = "channel_data.crf";
        /// <summary>Channel meta list of a recorded folder.</summary>
        public static readonly string ChannelMetaFileName = "channels.cmf";
        /// <summary>Channel meta list of all direct channels.</summary>
        public static readonly string ChannelMetaFileNameDirectAllCh = "channels_direct_all.cmf";
        /// <summary>Summary of the channels of a recorded folder.</summary>
        public static readonly string ChannelsSummaryFileName = "channels_summary.json";
        /// <summary>Layout (display settings) of a recorded folder.</summary>
        public static readonly string LayoutMetaFileName = "layout_meta.json";
        /// <summary>Logging configuration saved with a recorded folder.</summary>
        public static readonly string ProductIoManagerFileName = "product_io_manager.json";
        /// <summary>Events of one channel, inside its channel folder.</summary>
        public static readonly string ChannelEventFileName = "channel_events.json";
        /// <summary>Events of one wave inside the arb_events folder; {0} is the key.</summary>
        public static readonly string EventsFileName = "events_{0}.json";

        /// <summary>All channels are stored in one data file.</summary>
        public static readonly string ChannelTypeSameFile = "SAME_FILE";
        /// <summary>Each channel is stored in its own data file.</summary>
        public static readonly string ChannelTypeEachFile = "EACH_FILE";

        /// <summary>Number of plot panels.</summary>
        public static readonly int WAVE_SPLIT_MAX = 16;
        /// <summary>Number of channels that can be selected at once.</summary>
        public static readonly int SELECT_CHANNEL_MAX = 32;

        /// <summary>
        /// X axis mode. Values 0/1 index the [absolute, relative] pairs of the cursor data.
        /// </summary>
        public enum AxisMode
        {
            Absolute = 0,
            _Absolute = 0,
            ABSOLUTE = 0,
            ABSOLUTE_TIME = 0,
            X_AXIS_ABSOLUTE = 0,
            Time = 0,
            DateTime = 0,
            DATETIME = 0,
            Date = 0,
            Timeseries = 0,
            OFF = 0,
            TimeRelative = 0,
            PositionTime = 0,
            Relative = 1,
            _Relative = 1,
            TimeInterval = 1,
            Start_0 = 1,
            Raw = 2,
            Real = 2,
            AxisModeTraces = 0,
        }

        /// <summary>Format of a relative time axis, as the layout stores it: 0 auto, 1 seconds, 2 points.</summary>
        public enum AxisRelativeMode
        {
            Min = 0,
            _Time = 0,
            TimeRelative = 0,
            Second = 1,
            SecondRelative = 1,
            Interval = 2,
            _Index = 2,
            Index = 2,
            SamplingRelative = 2,
            Minute = 2,
        }

        /// <summary>Zero point of a relative time axis.</summary>
        public enum TimeRelativeZeroPos
        {
            Start = 0,
            StartTime = 0,
            START = 0,
            LeftEdge = 0,
            LEFT = 0,
            Zero = 0,
            PHYSICAL_ZERO = 0,
            Begin = 0,
            Trigger = 1,
            _TriggerPosition = 1,
            Event = 2,
        }

        /// <summary>Channel name written in a CSV header.</summary>
        public enum CsvChNameType
        {
            Name = 0,
            InsNameWithUnit = 1,
        }

        /// <summary>Thinning of CSV output (user setting CsvDataThining); above None it is the step.</summary>
        public enum DataThining
        {
            None = 0,
        }

        /// <summary>Filling of missing samples in CSV output (user setting CsvDataCompletion).</summary>
        public enum CsvDataCompletion
        {
            CsvOff = 0,
        }

        /// <summary>Y axis per channel or one axis for all channels.</summary>
        public enum ChannelAxisMode
        {
            EachChannel = 0,
            AllChannel = 1,
        }

        /// <summary>Axis placement.</summary>
        public enum AxisPositionTier
        {
            Tier0 = 0,
        }

        /// <summary>Number display of a channel value.</summary>
        public enum DisplayType
        {
            Auto = 0,
            Engineering = 1,
        }

        /// <summary>Figure display style.</summary>
        public enum FigureDisplayStyle
        {
            AutoType = 0,
        }

        /// <summary>
        /// Cursors of a plot: trace, A and B (X cursors, 0..2) then the horizontal A and B cursors
        /// (3, 4), in the order the plot models add them.
        /// </summary>
        public enum CursorMode
        {
            None = -1,
            Trace = 0,
            T = 0,
            TraceCursor = 0,
            _A = 0,
            DISPLAY = 0,
            CURSOR = 0,
            Cursor = 0,
            View = 0,
            Single = 0,
            S = 0,
            A = 1,
            ACursor = 1,
            VerticalA = 1,
            CURSORA = 1,
            CURSOR_A = 1,
            CurA = 1,
            _B = 1,
            Double = 1,
            Cursor1 = 1,
            B = 2,
            BCursor = 2,
            VerticalB = 2,
            CURSORB = 2,
            CURSOR_B = 2,
            CurB = 2,
            _HorizontalABCursor = 2,
            Double_Plus1 = 2,
            Cursor2 = 2,
            AyCursor = 3,
            HorizontalA = 3,
            HorizontalACursor = 3,
            CursorA = 3,
            Cursor3 = 3,
            HF = 3,
            ByCursor = 4,
            HorizontalB = 4,
            HorizontalBCursor = 4,
            CursorB = 4,
            Cursor4 = 4,
            VF = 4,
            LEFT = 5,
            RIGHT = 6,
            ALL = 7,
            BASE = 8,
            Flag = 9,
            PinPoint = 10,
            StartTrigger = 11,
            StopTrigger = 12,
            AnalysisEvent = 13,
            ArbitralEvent = 14,
        }
    }
}
