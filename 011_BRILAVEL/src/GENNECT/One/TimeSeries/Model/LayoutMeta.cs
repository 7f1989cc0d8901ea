/*
 * Holds the layout settings read from and written to a JSON file as a tree of nested classes
 * rooted at LayoutMeta. The tree covers window placement, panel visibility flags, panel ratios,
 * and a dictionary of per-key wave settings for channels, cursors, display styling and axis
 * ranges. Every property gets its default from a field initializer or a constructor. Each settings
 * class has a copy constructor that builds fresh nested objects, so LayoutMeta(LayoutMeta) and
 * Clone yield a tree that shares no mutable object with the source. LoadFromJson and SaveFromJson
 * move the whole tree through CommonUtility's JSON helpers and report a failed load or save as
 * null or false, while equality compares the JSON text of two instances.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.IO;
using System.Drawing;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Layoutメタデータ
    /// </summary>
    /// <remarks>"layout.json"がもつ情報</remarks>
    public class LayoutMeta :
        ICloneable
    {
        /// <summary>
        /// タイトル
        /// </summary>
        [DataMember(Order = 0, Name = "title")]
        public string Title { get; set; } = string.Empty;

        /// <summary>
        /// 最小時間
        /// </summary>
        [DataMember(Order = 1, Name = "minimum_time_range")]
        public double MinimumTimeRange { get; set; } = 1e-12;

        /// <summary>
        /// 最小値
        /// </summary>
        [DataMember(Order = 2, Name = "minimum_value_range")]
        public double MinimumValueRange { get; set; } = 1e-12;

        /// <summary>
        /// ファイルバージョン
        /// </summary>
        [DataMember(Order = 3, Name = "file_version")]
        public string FileVersion { get; set; } = "1.0.0.0"; // 構造前提のバージョンなので、情報更新に関わらなず常時変更不要

        /// <summary>
        /// ウィンドウ情報
        /// </summary>
        [DataMember(Order = 4, Name = "window")]
        public WindowInfo Window { get; set; } = new WindowInfo();

        /// <summary>
        /// Wave情報
        /// </summary>
        [DataMember(Order = 5, Name = "wave")]
        public Dictionary<int, WaveObject> Wave { get; set; } = new Dictionary<int, WaveObject>();

        #region Constructors

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public LayoutMeta()
        {
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="other">原本</param>
        public LayoutMeta(LayoutMeta other)
        {
            // 単純コピー
            this.Title = other.Title;
            // Value-type and string members are assigned directly; strings are immutable, so
            // sharing them with the source does not link the two objects.
            this.MinimumTimeRange = other.MinimumTimeRange;
            this.MinimumValueRange = other.MinimumValueRange;
            // FileVersion is taken from the source rather than reset to the initializer's value,
            // so a copy of a loaded layout keeps whatever version string that layout held.
            this.FileVersion = other.FileVersion;

            // 階層処理
            this.Window = new LayoutMeta.WindowInfo(other.Window);

            // 配列
            this.Wave = new Dictionary<int, WaveObject>(other.Wave);

            // The dictionary constructor above copied only keys and references, so at this point
            // the clone still shares every WaveObject with the source. This loop replaces each
            // value with a new WaveObject built by its copy constructor; without it, editing a
            // wave in the clone would also change the original. Example: a source holding keys 0
            // and 3 ends with a clone holding keys 0 and 3 whose values are distinct instances.
            foreach (KeyValuePair<int, WaveObject> kvp in other.Wave)
            {
                // The indexer overwrites the entry that already exists for the key instead of
                // adding one, so no duplicate-key exception can occur. A null value in the source
                // makes the WaveObject copy constructor throw when it reads other.ChannelData.
                this.Wave[kvp.Key] = new WaveObject(kvp.Value);
            }
        }

        #endregion

        /// <summary>
        /// 比較
        /// </summary>
        /// <param name="obj">比較対象</param>
        /// <returns>同じ内容ならtrue</returns>
        public override bool Equals(object obj)
        {
            // GetType is compared exactly, so an instance of a subclass is never equal to a plain
            // LayoutMeta, even when their JSON would match.
            if (obj == null || this.GetType() != obj.GetType())
            {
                return false;
            }

            // Both operands are typed LayoutMeta here, so the overloaded == declared below runs,
            // and the result depends on the JSON text of the two objects rather than on reference
            // identity.
            return obj as LayoutMeta == this;
        }

        /// <summary>
        /// ハッシュコード
        /// </summary>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        /// <summary>
        /// 複製
        /// </summary>
        public virtual object Clone()
        {
            // Returns a deep copy made by the copy constructor. A subclass that adds state has to
            // override this, because the copy constructor always produces a LayoutMeta.
            return new LayoutMeta(this);
        }

        /// <summary>
        /// Reads a LayoutMeta from the JSON file at the given path. It returns null when the file
        /// does not exist or when CommonUtility.LoadJsonFromFile throws for any reason. Callers
        /// must therefore test for null, and they cannot tell a missing file from an unreadable or
        /// malformed one.
        /// </summary>
        public static LayoutMeta LoadFromJson(string file)
        {
            // File.Exists returns false instead of throwing for a null, empty or invalid path and
            // for a path the process cannot access, so those cases also end in the null result
            // below.
            if (!File.Exists(file))
            {
                // A missing file is reported as null without any attempt to read it.
                return null;
            }

            try
            {
                // Whatever LoadJsonFromFile returns is handed back unchanged; this method adds no
                // check of ranges, colours or nested objects.
                return CommonUtility.LoadJsonFromFile<LayoutMeta>(file);
            }
            catch (Exception)
            {
                // Every exception type is caught here, including I/O and parse failures, and the
                // exception itself is discarded.
                return null;
            }
        }

        /// <summary>
        /// Writes layoutMeta as JSON to file and reports success as a bool. The JSON is first
        /// written to a file in the system temp folder and then copied over the target, so a
        /// failure while serialising leaves an existing target untouched. Returns false if
        /// serialising, writing or copying throws, and true once the copy has completed.
        /// </summary>
        public static bool SaveFromJson(LayoutMeta layoutMeta, string file)
        {
            // The temporary name is built from the current local time down to milliseconds with a
            // custom format string, and it is placed in Path.GetTempPath() rather than next to the
            // target.
            string temp = System.IO.Path.Combine(System.IO.Path.GetTempPath(), DateTime.Now.ToString("yyyyMMddHHmmssfff.temp"));

            try
            {
                // 出力処理
                CommonUtility.SaveJsonToFile(layoutMeta, temp);
                // Overwrite is true, so an existing target is replaced. The copy happens only
                // after SaveJsonToFile has returned, so the target is not touched while the JSON
                // is still being produced.
                File.Copy(temp, file, true);
            }
            catch (Exception)
            {
                // Any exception from serialising or copying becomes false here; the finally block
                // still runs before that value reaches the caller.
                return false;
            }
            finally
            {
                // The cleanup runs on success and failure alike, so the temporary file is removed
                // whether or not the copy happened. The existence test covers the case where
                // SaveJsonToFile threw before the file was created.
                if (File.Exists(temp))
                {
                    File.Delete(temp);
                }
            }

            // Reached only when neither the write nor the copy threw.
            return true;
        }

        /// <summary>
        /// JSON表現での比較
        /// </summary>
        public static bool operator ==(LayoutMeta a, LayoutMeta b)
        {
            // Both sides are serialised with CommonUtility.ToJson and compared as strings. Two
            // distinct instances with identical settings are therefore equal, and any member that
            // changes the JSON text makes them unequal.
            string jsonA = CommonUtility.ToJson(a);
            string jsonB = CommonUtility.ToJson(b);

            // String == compares ordinally and is case-sensitive, so even a difference in letter
            // case inside a colour string or a title makes two layouts unequal.
            if (jsonA == jsonB)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// JSON表現での比較
        /// </summary>
        public static bool operator !=(LayoutMeta a, LayoutMeta b)
        {
            // Defined as the negation of ==, so it follows the same JSON-based rule and serialises
            // both operands on every call.
            return !(a == b);
        }

        /// <summary>
        /// フォント情報
        /// </summary>
        public class FontObject
        {
            /// <summary>
            /// フォントサイズ
            /// </summary>
            [DataMember(Order = 0, Name = "font_size")]
            public int FontSize { get; set; } = 6;

            /// <summary>
            /// Integer style code defaulting to 0. TitleObject's initializer sets 1 for its own
            /// font, while the other users shown here set 0 explicitly.
            /// </summary>
            [DataMember(Order = 1, Name = "font_style")]
            public int FontStyle { get; set; }

            /// <summary>
            /// Colour kept as a string, defaulting to "000000"; this class stores it without
            /// parsing or checking it.
            /// </summary>
            [DataMember(Order = 2, Name = "font_color")]
            public string FontColor { get; set; } = "000000";

            #region Constructors

            /// <summary>
            /// コンストラクタ
            /// </summary>
            public FontObject()
            {
            }

            /// <summary>
            /// コンストラクタ
            /// </summary>
            /// <param name="other">原本</param>
            public FontObject(FontObject other)
            {
                // FontObject holds only two ints and a string, so these three assignments give a
                // fully independent copy.
                this.FontSize = other.FontSize;
                this.FontStyle = other.FontStyle;
                this.FontColor = other.FontColor;
            }

            #endregion
        }

        /// <summary>
        /// ウィンドウ情報
        /// </summary>
        public class WindowInfo
        {
            /// <summary>
            /// System.Drawing.Rectangle is a struct, so the copy constructor's assignment copies
            /// its position and size instead of sharing them; until it is set it holds
            /// default(Rectangle).
            /// </summary>
            [DataMember(Order = 0, Name = "window_pos")]
            public Rectangle WindowPos { get; set; }

            /// <summary>
            /// 表示設定
            /// </summary>
            [DataMember(Order = 0, Name = "display")]
            public DisplayInfo Display { get; set; } = new DisplayInfo();

            /// <summary>
            /// 各ウィンドウ割合情報
            /// </summary>
            [DataMember(Order = 1, Name = "ratio")]
            public RatioInfo Ratio { get; set; } = new RatioInfo();

            #region Constructors

            /// <summary>
            /// コンストラクタ
            /// </summary>
            public WindowInfo()
            {
            }

            /// <summary>
            /// コンストラクタ
            /// </summary>
            /// <param name="other">原本</param>
            public WindowInfo(WindowInfo other)
            {
                // The Rectangle is copied by value here, while Display and Ratio are rebuilt
                // through their own copy constructors, so the copy shares no mutable object with
                // the source.
                this.WindowPos = other.WindowPos;
                // DisplayInfo's copy constructor in turn rebuilds its three nested flag objects,
                // so the copy reaches down to the individual booleans.
                this.Display = new DisplayInfo(other.Display);
                this.Ratio = new RatioInfo(other.Ratio);
            }

            #endregion

            /// <summary>
            /// ディスプレイ情報
            /// </summary>
            public class DisplayInfo
            {
                /// <summary>
                /// ウィンドウ表示情報
                /// </summary>
                [DataMember(Order = 0, Name = "window")]
                public WindowInfo Window { get; set; } = new WindowInfo();

                /// <summary>
                /// カーソル位置表示情報
                /// </summary>
                [DataMember(Order = 1, Name = "cursor_window")]
                public CursorWindowInfo Cursor { get; set; } = new CursorWindowInfo();

                /// <summary>
                /// 波形情報
                /// </summary>
                [DataMember(Order = 2, Name = "wave")]
                public WaveInfo Wave { get; set; } = new WaveInfo();

                #region Constructors

                /// <summary>
                /// コンストラクタ
                /// </summary>
                public DisplayInfo()
                {
                }

                /// <summary>
                /// コンストラクタ
                /// </summary>
                /// <param name="other">原本</param>
                public DisplayInfo(DisplayInfo other)
                {
                    // Inside DisplayInfo the name WindowInfo resolves to the nested flag class
                    // declared below, not to LayoutMeta.WindowInfo, so this copies three
                    // visibility flags rather than a rectangle and ratios.
                    this.Window = new WindowInfo(other.Window);
                    this.Cursor = new CursorWindowInfo(other.Cursor);
                    this.Wave = new WaveInfo(other.Wave);
                }

                #endregion

                /// <summary>
                /// Shares its name with the enclosing LayoutMeta.WindowInfo. Within DisplayInfo
                /// this nested class hides the outer one, so code here that writes WindowInfo means
                /// this set of panel flags. All three flags default to true, so a fresh layout has
                /// each of them switched on.
                /// </summary>
                public class WindowInfo
                {
                    /// <summary>
                    /// 波形情報表示有無
                    /// </summary>
                    [DataMember(Order = 0, Name = "channel_info")]
                    public bool ChannelInfo { get; set; } = true;

                    /// <summary>
                    /// 波形一覧表示有無
                    /// </summary>
                    [DataMember(Order = 1, Name = "list")]
                    public bool List { get; set; } = true;

                    /// <summary>
                    /// ステータスバー表示有無
                    /// </summary>
                    [DataMember(Order = 2, Name = "status_bar")]
                    public bool StatusBar { get; set; } = true;

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public WindowInfo()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public WindowInfo(WindowInfo other)
                    {
                        // Only three booleans live in this class, so field-by-field assignment is
                        // a complete copy.
                        this.ChannelInfo = other.ChannelInfo;
                        this.List = other.List;
                        this.StatusBar = other.StatusBar;
                    }

                    #endregion
                }

                /// <summary>
                /// Flags for the cursor read-out window; both default to true and are serialised
                /// under cursor_ab and horizontal_cursor_ab.
                /// </summary>
                public class CursorWindowInfo
                {
                    /// <summary>
                    /// AB時間差表示有無
                    /// </summary>
                    [DataMember(Order = 0, Name = "cursor_ab")]
                    public bool CursorAB { get; set; } = true;

                    /// <summary>
                    /// 水平AB差表示有無
                    /// </summary>
                    [DataMember(Order = 1, Name = "horizontal_cursor_ab")]
                    public bool HorizontalCursorAB { get; set; } = true;

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public CursorWindowInfo()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public CursorWindowInfo(CursorWindowInfo other)
                    {
                        // Plain boolean copies. Adding a flag to this class means adding a line
                        // here too, or every copy silently falls back to that flag's default.
                        this.CursorAB = other.CursorAB;
                        this.HorizontalCursorAB = other.HorizontalCursorAB;
                    }

                    #endregion
                }

                /// <summary>
                /// Wave panel arrangement. Focus and Layout default to 0, MaximumNumber to 8 and
                /// Divide to 1, and none of them is checked against the others here, so a Focus
                /// beyond MaximumNumber or a Divide of 0 is stored as given.
                /// </summary>
                public class WaveInfo
                {
                    /// <summary>
                    /// Focus位置
                    /// </summary>
                    [DataMember(Order = 0, Name = "focus")]
                    public int Focus { get; set; }

                    /// <summary>
                    /// 最大表示数
                    /// </summary>
                    [DataMember(Order = 1, Name = "maximum_number")]
                    public int MaximumNumber { get; set; } = 8;

                    /// <summary>
                    /// 分割数
                    /// </summary>
                    [DataMember(Order = 2, Name = "divide")]
                    public int Divide { get; set; } = 1;

                    /// <summary>
                    /// レイアウト
                    /// </summary>
                    [DataMember(Order = 3, Name = "layout")]
                    public int Layout { get; set; }

                    /// <summary>
                    /// Boolean serialised as mouse_select; it defaults to false.
                    /// </summary>
                    [DataMember(Order = 4, Name = "mouse_select")]
                    public bool MouseSelect { get; set; }

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public WaveInfo()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public WaveInfo(WaveInfo other)
                    {
                        // Five value-type copies, matching the five serialised members above one
                        // for one.
                        this.Focus = other.Focus;
                        this.MaximumNumber = other.MaximumNumber;
                        this.Divide = other.Divide;
                        this.Layout = other.Layout;
                        this.MouseSelect = other.MouseSelect;
                    }

                    #endregion
                }
            }

            /// <summary>
            /// サイズ情報
            /// </summary>
            public class RatioInfo
            {
                /// <summary>
                /// チャンネル情報部分比率
                /// </summary>
                [DataMember(Order = 0, Name = "channel")]
                public double Channel { get; set; } = 0.12;

                /// <summary>
                /// 一覧表示部分比率
                /// </summary>
                [DataMember(Order = 1, Name = "list")]
                public double List { get; set; } = 0.12;

                /// <summary>
                /// 波形表示部分比率
                /// </summary>
                [DataMember(Order = 2, Name = "wave")]
                public double Wave { get; set; } = 0.76;

                #region Constructors

                /// <summary>
                /// コンストラクタ
                /// </summary>
                public RatioInfo()
                {
                }

                /// <summary>
                /// コンストラクタ
                /// </summary>
                /// <param name="other">原本</param>
                public RatioInfo(RatioInfo other)
                {
                    // The initializers give 0.12 + 0.12 + 0.76, which add up to 1. The copy
                    // constructor copies the three shares as they are and does not rescale them if
                    // edited values no longer add up to 1.
                    this.Channel = other.Channel;
                    this.List = other.List;
                    this.Wave = other.Wave;
                }

                #endregion
            }
        }

        /// <summary>
        /// Wave情報
        /// </summary>
        public class WaveObject
        {
            /// <summary>
            /// チャンネル情報
            /// </summary>
            [DataMember(Order = 0, Name = "channel_data")]
            public ChannelDataObject ChannelData { get; set; } = new ChannelDataObject();

            /// <summary>
            /// カーソルデータ
            /// </summary>
            [DataMember(Order = 1, Name = "cursor_data")]
            public CursorDataObject CursorData { get; set; } = new CursorDataObject();

            /// <summary>
            /// 表示設定
            /// </summary>
            [DataMember(Order = 2, Name = "display_set")]
            public DisplaySetObject DisplaySet { get; set; } = new DisplaySetObject();

            /// <summary>
            /// 表示領域
            /// </summary>
            [DataMember(Order = 3, Name = "display_area")]
            public DisplayAreaObject DisplayArea { get; set; } = new DisplayAreaObject();

            #region Constructors

            /// <summary>
            /// コンストラクタ
            /// </summary>
            public WaveObject()
            {
            }

            /// <summary>
            /// コンストラクタ
            /// </summary>
            /// <param name="other">原本</param>
            public WaveObject(WaveObject other)
            {
                // Each of the four sections is rebuilt through its own copy constructor. A null
                // section in the source throws a NullReferenceException inside that constructor as
                // soon as it reads the section's members.
                this.ChannelData = new ChannelDataObject(other.ChannelData);
                this.CursorData = new CursorDataObject(other.CursorData);
                this.DisplaySet = new DisplaySetObject(other.DisplaySet);
                this.DisplayArea = new DisplayAreaObject(other.DisplayArea);
            }

            #endregion

            /// <summary>
            /// Per-wave channel settings plus a dictionary of channel entries keyed by string.
            /// SelectChannelMode and SpecificationMethod are integer codes described in their value
            /// notes, and nothing in this class checks that they hold one of those codes.
            /// </summary>
            public class ChannelDataObject
            {
                /// <summary>
                /// Focusチャンネル
                /// </summary>
                [DataMember(Order = 0, Name = "focus_channel")]
                public string FocusChannel { set; get; } = string.Empty;

                /// <summary>
                /// 対象チャンネル指定文字列
                /// </summary>
                [DataMember(Order = 1, Name = "filter_text")]
                public string FilterText { get; set; } = string.Empty;

                /// <summary>
                /// 対象チャンネル指定方法
                /// </summary>
                /// <value>0-Web,1-Preference</value>
                [DataMember(Order = 2, Name = "select_channel_mode")]
                public int SelectChannelMode { get; set; } = 0;

                /// <summary>
                /// 全体的な線の細さ
                /// </summary>
                [DataMember(Order = 3, Name = "line_width")]
                public int LineWidth { get; set; } = 2;

                /// <summary>
                /// 太線表示 有無
                /// </summary>
                [DataMember(Order = 4, Name = "bold")]
                public bool Bold { get; set; } = true;

                /// <summary>
                /// 太線表示の指定方法
                /// </summary>
                /// <value>0-割合、1-数値</value>
                [DataMember(Order = 5, Name = "specification_method")]
                public int SpecificationMethod { get; set; } = 0;

                /// <summary>
                /// 太さ
                /// </summary>
                [DataMember(Order = 6, Name = "bold_width")]
                public int BoldWidth { get; set; } = 0;

                /// <summary>
                /// 太線表示の色
                /// </summary>
                [DataMember(Order = 7, Name = "bold_color")]
                public string BoldColor { get; set; } = "FFFFFF";

                /// <summary>
                /// チャンネル辞書
                /// </summary>
                [DataMember(Order = 8, Name = "channel_dicitionary")]
                public Dictionary<string, ChannelObject> ChannelDictionary { get; set; } = new Dictionary<string, ChannelObject>();

                #region Constructors

                /// <summary>
                /// コンストラクタ
                /// </summary>
                public ChannelDataObject()
                {
                }

                /// <summary>
                /// コンストラクタ
                /// </summary>
                /// <param name="other">原本</param>
                public ChannelDataObject(ChannelDataObject other)
                {
                    // The members from FocusChannel to BoldColor are value types or strings and
                    // are assigned directly.
                    this.FocusChannel = other.FocusChannel;
                    this.FilterText = other.FilterText;
                    this.SelectChannelMode = other.SelectChannelMode;
                    // LineWidth defaults to 2 here, which is separate from the line width kept in
                    // DisplaySetObject.ChannelObject.
                    this.LineWidth = other.LineWidth;
                    this.Bold = other.Bold;
                    // SpecificationMethod and BoldWidth are copied as ints; both start at 0, and
                    // neither is range-checked here.
                    this.SpecificationMethod = other.SpecificationMethod;
                    this.BoldWidth = other.BoldWidth;
                    this.BoldColor = other.BoldColor;

                    // チャンネル辞書
                    foreach (KeyValuePair<string, ChannelObject> data in other.ChannelDictionary)
                    {
                        // ChannelDictionary already holds the empty dictionary from its
                        // initializer, so each source entry is added under the same key with a new
                        // ChannelObject. The key strings themselves are shared, which is harmless
                        // because strings are immutable.
                        this.ChannelDictionary[data.Key] = new ChannelObject(data.Value);
                    }
                }

                #endregion

                /// <summary>
                /// チャンネル情報
                /// </summary>
                public class ChannelObject
                {
                    /// <summary>
                    /// Serialised as selected and defaults to false, whereas Visible below defaults
                    /// to true, so a new channel entry is shown but not selected.
                    /// </summary>
                    [DataMember(Order = 0, Name = "selected")]
                    public bool Selected { get; set; }

                    [DataMember(Order = 1, Name = "visible")]
                    public bool Visible { get; set; } = true;

                    /// <summary>
                    /// チャンネル値レンジ
                    /// </summary>
                    [DataMember(Order = 2, Name = "channel_value_range")]
                    public ChannelValueRange ChannelValue { get; set; } = new ChannelValueRange();

                    /// <summary>
                    /// トリガ
                    /// </summary>
                    [DataMember(Order = 3, Name = "start_trigger")]
                    public TriggerObject StartTrigger { get; set; } = new TriggerObject();

                    /// <summary>
                    /// トリガ
                    /// </summary>
                    [DataMember(Order = 4, Name = "stop_trigger")]
                    public TriggerObject StopTrigger { get; set; } = new TriggerObject();

                    /// <summary>
                    /// 水平カーソル1値
                    /// </summary>
                    [DataMember(Order = 5, Name = "horizontal_cursor")]
                    public Dictionary<int, double> HorizontalCursor { get; set; } = new Dictionary<int, double>();

                    /// <summary>
                    /// メタ情報
                    /// </summary>
                    [DataMember(Order = 6, Name = "meta_info")]
                    public MetaInfoObject MetaInfo { get; set; } = new MetaInfoObject();

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public ChannelObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public ChannelObject(ChannelObject other)
                    {
                        // -- 単純コピー
                        this.Selected = other.Selected;
                        this.Visible = other.Visible;

                        // 階層
                        this.ChannelValue = new ChannelValueRange(other.ChannelValue);
                        // The start and stop triggers are separate TriggerObject instances, each
                        // copied on its own, so changing one in the copy leaves the other and the
                        // source unchanged.
                        this.StartTrigger = new TriggerObject(other.StartTrigger);
                        this.StopTrigger = new TriggerObject(other.StopTrigger);
                        // The dictionary copy constructor duplicates the int-to-double pairs. Both
                        // keys and values are value types, so this one-level copy already shares
                        // nothing with the source.
                        this.HorizontalCursor = new Dictionary<int, double>(other.HorizontalCursor); //clone
                        // MetaInfoObject is rebuilt member by member, so the copy keeps its string
                        // and numeric settings but owns its own instance.
                        this.MetaInfo = new MetaInfoObject(other.MetaInfo);
                    }

                    #endregion

                    /// <summary>
                    /// レンジ値
                    /// </summary>
                    public class ChannelValueRange
                    {
                        /// <summary>
                        /// データ全体のレンジ値
                        /// </summary>
                        [DataMember(Order = 1, Name = "wave_range")]
                        public WavewRangeObject WaveRange { get; set; } = new WavewRangeObject();

                        /// <summary>
                        /// 表示領域全体のレンジ値
                        /// </summary>
                        [DataMember(Order = 2, Name = "display_range")]
                        public DisplayRangeObject DisplayRange { get; set; } = new DisplayRangeObject();

                        #region Constructors

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        public ChannelValueRange()
                        {
                        }

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        /// <param name="other">原本</param>
                        public ChannelValueRange(ChannelValueRange other)
                        {
                            // Both range objects hold two doubles each and are rebuilt, so the
                            // copy's wave range and display range can be edited without affecting
                            // the source channel.
                            this.WaveRange = new WavewRangeObject(other.WaveRange);
                            this.DisplayRange = new DisplayRangeObject(other.DisplayRange);
                        }

                        #endregion

                        /// <summary>
                        /// Two doubles bounding the data's value range. Both start at 0.0, and
                        /// nothing here requires MinValue to be below MaxValue.
                        /// </summary>
                        public class WavewRangeObject
                        {
                            [DataMember(Order = 0, Name = "max_value")]
                            public double MaxValue { get; set; }//maximumどちらで書いていいかわからないのでmaxvaluelに統一方向

                            [DataMember(Order = 1, Name = "min_value")]
                            public double MinValue { get; set; }

                            #region Constructors

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            public WavewRangeObject()
                            {
                            }

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            /// <param name="other">原本</param>
                            public WavewRangeObject(WavewRangeObject other)
                            {
                                this.MaxValue = other.MaxValue;
                                this.MinValue = other.MinValue;
                            }

                            #endregion
                        }

                        /// <summary>
                        /// Same two-double shape and the same JSON keys as WavewRangeObject. The
                        /// copy constructor assigns MinValue before MaxValue, which makes no
                        /// difference because the auto-property setters only store the values.
                        /// </summary>
                        public class DisplayRangeObject
                        {
                            [DataMember(Order = 0, Name = "max_value")]
                            public double MaxValue { get; set; }

                            [DataMember(Order = 1, Name = "min_value")]
                            public double MinValue { get; set; }

                            #region Constructors

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            public DisplayRangeObject()
                            {
                            }

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            /// <param name="other">原本</param>
                            public DisplayRangeObject(DisplayRangeObject other)
                            {
                                this.MinValue = other.MinValue;
                                this.MaxValue = other.MaxValue;
                            }

                            #endregion
                        }
                    }

                    /// <summary>
                    /// トリガ情報
                    /// </summary>
                    public class TriggerObject
                    {
                        /// <summary>
                        /// This bool is written under the JSON key max_value. The file format
                        /// depends on that key, so renaming the property leaves files unchanged,
                        /// but editing the Name value does not.
                        /// </summary>
                        [DataMember(Order = 0, Name = "max_value")]
                        public bool Trigger { get; set; }

                        /// <summary>
                        /// データ取得開始からトリガポイントまでの時間(μSec)を算出
                        /// </summary>
                        [DataMember(Order = 1, Name = "torigger_position")]
                        public long ToriggerPosition { get; set; }

                        /// <summary>
                        /// Assigns the values the types would default to anyway, so a new trigger
                        /// is off with a position of 0.
                        /// </summary>
                        public TriggerObject()
                        {
                            this.Trigger = false;
                            this.ToriggerPosition = 0;
                        }

                        #region Constructors

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        /// <param name="other">原本</param>
                        public TriggerObject(TriggerObject other)
                        {
                            // 単純コピー
                            this.Trigger = other.Trigger;
                            // The long value is copied directly; together with Trigger it makes up
                            // the whole state of this class.
                            this.ToriggerPosition = other.ToriggerPosition;
                        }

                        #endregion
                    }

                    /// <summary>
                    /// メタ情報
                    /// </summary>
                    public class MetaInfoObject
                    {
                        /// <summary>
                        /// mode="analog"のみ
                        /// </summary>
                        [DataMember(Order = 0, Name = "select")]
                        public bool Select { get; set; }

                        /// <summary>
                        /// mode="analog"のみ
                        /// </summary>
                        [DataMember(Order = 1, Name = "channel_name")]
                        public string ChannelName { get; set; } = string.Empty;//2023.4.27 Stringに変更

                        /// <summary>
                        /// mode="analog"のみ
                        /// </summary>
                        [DataMember(Order = 2, Name = "channel_id_name")]
                        public string ChannelIdName { get; set; } = string.Empty;

                        /// <summary>
                        /// 表示色
                        /// </summary>
                        [DataMember(Order = 3, Name = "channel_color")]
                        public string ChannelColor { get; set; } = string.Empty;// -- 2023.4.27変更したためDefaultの設定を空欄に

                        /// <summary>
                        /// 単位
                        /// </summary>
                        [DataMember(Order = 4, Name = "unit")]
                        public string Unit { get; set; } = string.Empty;

                        /// <summary>
                        /// 補助軸単位
                        /// </summary>
                        [DataMember(Order = 5, Name = "aux_unit")]
                        public string AuxUnit { get; set; } = string.Empty;

                        /// <summary>
                        /// 分解能指数
                        /// </summary>
                        [DataMember(Order = 6, Name = "minimum_measurement_unit")]
                        public int Resolution { get; set; } = -9;

                        /// <summary>
                        /// 小数点桁数
                        /// </summary>
                        [DataMember(Order = 7, Name = "decimal_place_number")]
                        public int DecimalPlaceNumber { get; set; } = 4;

                        /// <summary>
                        /// Integer display code serialised as display_measurement; it defaults to 0
                        /// and is not interpreted here.
                        /// </summary>
                        [DataMember(Order = 8, Name = "display_measurement")]
                        public int DisplayType { get; set; }

                        /// <summary>
                        /// 水平軸を自動調整するかどうか
                        /// </summary>
                        [DataMember(Order = 9, Name = "is_axis_auto_scale")]
                        public bool IsAxisAutoScale { get; set; } = true;

                        /// <summary>
                        /// 設定された補助軸の初期表示
                        /// </summary>
                        [DataMember(Order = 10, Name = "is_axis_default_visible")]
                        public bool IsAxisDefaultVisible { get; set; }

                        /// <summary>
                        /// 軸名
                        /// </summary>
                        [DataMember(Order = 11, Name = "axis_name")]
                        public string AixsName { get; set; } = string.Empty;

                        /// <summary>
                        /// モデル名
                        /// </summary>
                        [DataMember(Order = 12, Name = "model_name")]
                        public string ModelName { get; set; } = string.Empty;

                        /// <summary>
                        /// チャンネルID
                        /// </summary>
                        [DataMember(Order = 13, Name = "channel_id")]
                        public string ChannelID { get; set; } = string.Empty;

                        /// <summary>
                        /// 下限
                        /// </summary>
                        [DataMember(Order = 14, Name = "lower")]
                        public double Lower { get; set; }

                        /// <summary>
                        /// 上限
                        /// </summary>
                        [DataMember(Order = 15, Name = "upper")]
                        public double Upper { get; set; } = 1;//double.MaxValue ではなく1に

                        /// <summary>
                        /// チャンネル情報描画方法
                        /// </summary>
                        [DataMember(Order = 16, Name = "channel_plot_type")]
                        public string ChannelPlotType { get; set; } = string.Empty;

                        #region Constructors

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        public MetaInfoObject()
                        {
                        }

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        /// <param name="other">原本</param>
                        public MetaInfoObject(MetaInfoObject other)
                        {
                            // 単純コピー
                            this.Select = other.Select;
                            // All seventeen members, starting with Select above, are strings,
                            // bools, ints or doubles, so after these assignments the copy shares
                            // no mutable state with the source. A member added to MetaInfoObject
                            // must also be added here, or copies will carry the initializer's
                            // value instead.
                            this.ChannelName = other.ChannelName;
                            this.ChannelIdName = other.ChannelIdName;
                            this.ChannelColor = other.ChannelColor;
                            this.Unit = other.Unit;
                            this.AuxUnit = other.AuxUnit;
                            // Resolution defaults to -9 and DecimalPlaceNumber to 4; both are
                            // plain ints copied as they are, with no range check.
                            this.Resolution = other.Resolution;
                            this.DecimalPlaceNumber = other.DecimalPlaceNumber;
                            this.DisplayType = other.DisplayType;
                            this.IsAxisAutoScale = other.IsAxisAutoScale;
                            this.IsAxisDefaultVisible = other.IsAxisDefaultVisible;
                            this.AixsName = other.AixsName;
                            this.ModelName = other.ModelName;
                            this.ChannelID = other.ChannelID;
                            // Lower and Upper default to 0 and 1, so a fresh channel has a range
                            // of width 1. The copy keeps whatever pair the source holds, including
                            // a Lower above Upper.
                            this.Lower = other.Lower;
                            this.Upper = other.Upper;
                            this.ChannelPlotType = other.ChannelPlotType;
                        }

                        #endregion
                    }
                }
            }

            /// <summary>
            /// カーソルデータ
            /// </summary>
            public class CursorDataObject
            {
                /// <summary>
                /// Index of the selected cursor; it is 0 by default and is set to 0 again by the
                /// constructor.
                /// </summary>
                [DataMember(Order = 0, Name = "select_cursor")]
                public int SelectCursor { get; set; }

                /// <summary>
                /// Nested map from an outer int key to an inner int-to-double map; the copy
                /// constructor duplicates both levels.
                /// </summary>
                [DataMember(Order = 1, Name = "cursor")]
                public Dictionary<int, Dictionary<int, double>> Cursor { get; set; } = new Dictionary<int, Dictionary<int, double>> { };

                /// <summary>
                /// Two-element array whose entries start as NaN. NaN compares unequal to every
                /// number, including itself, so code that tests these entries has to use
                /// double.IsNaN rather than ==.
                /// </summary>
                [DataMember(Order = 2, Name = "flag_cursor")]
                public double[] FlagCursor { get; set; } = new double[] { double.NaN, double.NaN };

                #region Constructors

                /// <summary>
                /// コンストラクタ
                /// </summary>
                public CursorDataObject()
                {
                    // The field initializers have already produced these same values, and the
                    // constructor body runs after them and reassigns equal ones. A fresh instance
                    // therefore has SelectCursor 0, an empty Cursor map and FlagCursor {NaN, NaN}.
                    this.SelectCursor = 0; // -- 設定ファイルから初期化処理で対応
                    this.Cursor = new Dictionary<int, Dictionary<int, double>> { };
                    // The copy constructor does not run this body, so the array it writes into is
                    // the one made by the field initializer, which has the same two-NaN shape.
                    this.FlagCursor = new double[] { double.NaN, double.NaN };
                }

                /// <summary>
                /// コンストラクタ
                /// </summary>
                /// <param name="other">原本</param>
                public CursorDataObject(CursorDataObject other)
                {
                    this.SelectCursor = other.SelectCursor;

                    // A new outer dictionary is created so the copy does not share the source's
                    // map.
                    this.Cursor = new Dictionary<int, Dictionary<int, double>> { };
                    foreach (KeyValuePair<int, Dictionary<int, double>> data in other.Cursor)
                    {
                        // Each inner dictionary is copied with the Dictionary copy constructor.
                        // Keys and values are value types, so this two-level copy leaves nothing
                        // shared. Example: a source {1: {0: 2.5}} produces a new outer map and a
                        // new inner map holding 2.5 under the same keys.
                        this.Cursor[data.Key] = new Dictionary<int, double>(data.Value);
                    }

                    // The destination is the two-element NaN array from the field initializer, not
                    // a new array sized to the source. The source must therefore hold no more than
                    // two elements, or Array.Copy throws an ArgumentException. A shorter source
                    // leaves the remaining slots NaN; for example, a source {3.0} gives {3.0,
                    // NaN}.
                    Array.Copy(other.FlagCursor, this.FlagCursor, other.FlagCursor.Length);
                }

                #endregion
            }

            /// <summary>
            /// Display styling for one wave, grouped into general, time axis, value axis, channel
            /// line, cursor and event sections. Each section is created by its initializer and
            /// rebuilt by the copy constructor below.
            /// </summary>
            public class DisplaySetObject
            {
                /// <summary>
                /// 全体設定
                /// </summary>
                [DataMember(Order = 0, Name = "general")]
                public GeneralObject General { get; set; } = new GeneralObject();

                /// <summary>
                /// 時間軸設定
                /// </summary>
                [DataMember(Order = 1, Name = "time_axis")]
                public TimeAxisObject TimeAxis { get; set; } = new TimeAxisObject();

                /// <summary>
                /// 値軸設定
                /// </summary>
                [DataMember(Order = 2, Name = "value_axis")]
                public ValueAxisObject ValueAxis { get; set; } = new ValueAxisObject();

                /// <summary>
                /// チャンネル
                /// </summary>
                [DataMember(Order = 3, Name = "channel")]
                public ChannelObject Channel { get; set; } = new ChannelObject();

                /// <summary>
                /// カソール
                /// </summary>
                [DataMember(Order = 4, Name = "cursor")]
                public CursorObject Cursor { get; set; } = new CursorObject();

                /// <summary>
                /// イベント
                /// </summary>
                [DataMember(Order = 5, Name = "event")]
                public EventObject Event { get; set; } = new EventObject();

                #region Constructors

                /// <summary>
                /// コンストラクタ
                /// </summary>
                public DisplaySetObject()
                {
                }

                /// <summary>
                /// コンストラクタ
                /// </summary>
                /// <param name="other">原本</param>
                public DisplaySetObject(DisplaySetObject other)
                {
                    // All six sections are rebuilt through their own copy constructors, in the
                    // same order as their DataMember Order values.
                    this.General = new GeneralObject(other.General);
                    this.TimeAxis = new TimeAxisObject(other.TimeAxis);
                    this.ValueAxis = new ValueAxisObject(other.ValueAxis);
                    // Within DisplaySetObject the name ChannelObject resolves to the nested
                    // line-style class, not to ChannelDataObject.ChannelObject, so this copies
                    // only the line width, line style and focus id.
                    this.Channel = new ChannelObject(other.Channel);
                    this.Cursor = new CursorObject(other.Cursor);
                    this.Event = new EventObject(other.Event);
                }

                #endregion

                /// <summary>
                /// 見出し情報
                /// </summary>
                public class TitleObject
                {
                    /// <summary>
                    /// 表示／非表示
                    /// </summary>
                    [DataMember(Order = 0, Name = "display")]
                    public bool Display { get; set; }

                    /// <summary>
                    /// タイトル
                    /// </summary>
                    /// <note>Displayが意味ないものはない</note>
                    [DataMember(Order = 1, Name = "title")]
                    public string Title { get; set; } = string.Empty;

                    /// <summary>
                    /// タイトルのフォント
                    /// </summary>
                    [DataMember(Order = 2, Name = "font_object")]
                    public FontObject FontObject { get; set; } = new FontObject { FontSize = 18, FontStyle = 1 };

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public TitleObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public TitleObject(TitleObject other)
                    {
                        // 単純コピー
                        this.Display = other.Display;
                        // Title is a string and Display is a bool, so these two assignments need
                        // no deeper copy; the font below does.
                        this.Title = other.Title;

                        // 階層
                        this.FontObject = new FontObject(other.FontObject);
                    }

                    #endregion
                }

                /// <summary>
                /// 全体情報
                /// </summary>
                public class GeneralObject
                {
                    /// <summary>
                    /// タイトル表示
                    /// </summary>
                    [DataMember(Order = 0, Name = "display_title")]
                    public bool DisplayTitle { get; set; }

                    /// <summary>
                    /// 探し物バー表示
                    /// </summary>
                    [DataMember(Order = 1, Name = "usage_guide")]
                    public bool UsageGuide { get; set; }

                    /// <summary>
                    /// 背景色
                    /// </summary>
                    [DataMember(Order = 2, Name = "back_color")]
                    public string BackColor { get; set; } = "000000";

                    /// <summary>
                    /// タイトル情報
                    /// </summary>
                    [DataMember(Order = 3, Name = "title")]
                    public TitleObject Title { get; set; } = new TitleObject();

                    /// <summary>
                    /// 測機指示エリア
                    /// </summary>
                    [DataMember(Order = 4, Name = "usage_guide_indicated_area")]
                    public int IndicatedArea { get; set; } = 1;

                    /// <summary>
                    /// 探し物表示フォント
                    /// </summary>
                    [DataMember(Order = 5, Name = "usage_guide_font")]
                    public FontObject UsageGuideFont { get; set; } = new FontObject { FontSize = 12, FontStyle = 0, };

                    /// <summary>
                    /// 探し物表示モデル
                    /// </summary>
                    [DataMember(Order = 6, Name = "usage_guide_model")]
                    public bool UsageGuideModel { get; set; }

                    /// <summary>
                    /// 探し物表示チャンネル
                    /// </summary>
                    [DataMember(Order = 7, Name = "usage_guide_channel")]
                    public bool UsageGuideChannel { get; set; } = true;

                    /// <summary>
                    /// 探し物表示単位
                    /// </summary>
                    [DataMember(Order = 8, Name = "usage_guide_unit")]
                    public bool UsageGuideUnit { get; set; }

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public GeneralObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public GeneralObject(GeneralObject other)
                    {
                        // -- 単純コピー
                        this.DisplayTitle = other.DisplayTitle;
                        // The value-type and string members are copied first. Title and
                        // UsageGuideFont follow as new objects, so the copy's fonts are not shared
                        // with the source.
                        this.UsageGuide = other.UsageGuide;
                        this.BackColor = other.BackColor;
                        // IndicatedArea is an int code defaulting to 1 and is copied without
                        // checking its range.
                        this.IndicatedArea = other.IndicatedArea;
                        this.UsageGuideModel = other.UsageGuideModel;
                        this.UsageGuideChannel = other.UsageGuideChannel;
                        this.UsageGuideUnit = other.UsageGuideUnit;

                        // -- 階層
                        this.Title = new TitleObject(other.Title);
                        // UsageGuideFont defaults to size 12, style 0 and colour "000000"; copying
                        // it gives the copy its own FontObject.
                        this.UsageGuideFont = new FontObject(other.UsageGuideFont);
                    }

                    #endregion
                }

                /// <summary>
                /// 時間軸情報
                /// </summary>
                public class TimeAxisObject
                {
                    /// <summary>
                    /// 表示or非表示
                    /// </summary>
                    [DataMember(Order = 0, Name = "display")]
                    public bool Display { get; set; } = true;

                    /// <summary>
                    /// Integer format code serialised as display_format; it defaults to 0, and this
                    /// class stores it without interpreting it.
                    /// </summary>
                    [DataMember(Order = 1, Name = "display_format")]
                    public int DisplayFormat { get; set; }

                    /// <summary>
                    /// Like DisplayFormat, this is an int code defaulting to 0 that is only stored
                    /// and copied here.
                    /// </summary>
                    [DataMember(Order = 2, Name = "relative_time_display_format")]
                    public int RelativeTimeDisplayFormat { get; set; }

                    /// <summary>
                    /// 時間軸タイトル
                    /// </summary>
                    [DataMember(Order = 3, Name = "title")]
                    public TitleObject Title { get; set; } = new TitleObject { Display = false, FontObject = new FontObject { FontSize = 0, FontStyle = 0, FontColor = "000000" } };

                    /// <summary>
                    /// スケールライン
                    /// </summary>
                    [DataMember(Order = 4, Name = "scale_line")]
                    public ScaleLineObject ScaleLine { get; set; } = new ScaleLineObject();

                    /// <summary>
                    /// スケールラベル
                    /// </summary>
                    [DataMember(Order = 5, Name = "scale_label")]
                    public ScaleLabelObject ScaleLabel { get; set; } = new ScaleLabelObject();

                    /// <summary>
                    /// グリッドライン
                    /// </summary>
                    [DataMember(Order = 6, Name = "grid_line")]
                    public GridLineObject GridLine { get; set; } = new GridLineObject { LineStyle = 0, LineWidth = 1, LineColor = "808080" };

                    /// <summary>
                    /// 補助グリッドライン
                    /// </summary>
                    [DataMember(Order = 7, Name = "auxiliary_grid_line")]
                    public GridLineObject AuxiliaryGridLine { get; set; } = new GridLineObject { Display = false, LineStyle = 4, LineWidth = 1, LineColor = "808080" };

                    /// <summary>
                    /// マージン
                    /// </summary>
                    [DataMember(Order = 8, Name = "margin")]
                    public MarginObject Margin { get; set; } = new MarginObject();

                    /// <summary>
                    /// チャンネル追加動作
                    /// </summary>
                    [DataMember(Order = 8, Name = "action_channel_add")]
                    public bool ActionChannnelAdd { get; set; }

                    /// <summary>
                    /// 相対基準時刻表示位置
                    /// </summary>
                    [DataMember(Order = 9, Name = "display_relative_zero_pos")]
                    public int DisplayRelativeZeroPos { get; set; }

                    /// <summary>
                    /// CSV 出力時の時刻チャンネル名表示
                    /// </summary>
                    [DataMember(Order = 10, Name = "csv_ch_name")]
                    public int DisplayCsvChName { get; set; } = 0;

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public TimeAxisObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public TimeAxisObject(TimeAxisObject other)
                    {
                        // -- 単純コピー
                        this.Display = other.Display;
                        // The six scalar settings are copied directly. A new TimeAxisObject starts
                        // with a hidden title whose font has size 0, style 0 and colour "000000",
                        // replacing TitleObject's own default font of size 18 and style 1. A copy
                        // instead carries whatever title the source holds.
                        this.DisplayFormat = other.DisplayFormat;
                        this.RelativeTimeDisplayFormat = other.RelativeTimeDisplayFormat;
                        this.ActionChannnelAdd = other.ActionChannnelAdd;
                        this.DisplayRelativeZeroPos = other.DisplayRelativeZeroPos;
                        this.DisplayCsvChName = other.DisplayCsvChName;

                        // -- 階層
                        this.Title = new TitleObject(other.Title);
                        // Each axis part is rebuilt through its own copy constructor. GridLine and
                        // AuxiliaryGridLine are separate instances: by default the main grid line
                        // is shown with style 0, the auxiliary one is hidden with style 4, and
                        // both have width 1 and colour "808080".
                        this.ScaleLine = new ScaleLineObject(other.ScaleLine);
                        this.ScaleLabel = new ScaleLabelObject(other.ScaleLabel);
                        this.GridLine = new GridLineObject(other.GridLine);
                        this.AuxiliaryGridLine = new GridLineObject(other.AuxiliaryGridLine);
                        // MarginObject holds two ints, so its copy is complete after two
                        // assignments.
                        this.Margin = new MarginObject(other.Margin);
                    }

                    #endregion
                }

                /// <summary>
                /// 値軸情報
                /// </summary>
                public class ValueAxisObject
                {
                    /// <summary>
                    /// ValueAxisObject repeats TimeAxisObject's members except
                    /// DisplayRelativeZeroPos and DisplayCsvChName. Its Title starts with Display
                    /// true, whereas the time axis title starts hidden, and both axes themselves
                    /// default to shown.
                    /// </summary>
                    [DataMember(Order = 0, Name = "display")]
                    public bool Display { get; set; } = true;

                    [DataMember(Order = 1, Name = "display_format")]
                    public int DisplayFormat { get; set; }

                    /// <summary>
                    /// Kept under the same relative_time_display_format key as on the time axis and
                    /// defaults to 0.
                    /// </summary>
                    [DataMember(Order = 2, Name = "relative_time_display_format")]
                    public int RelativeTimeDisplayFormat { get; set; }

                    /// <summary>
                    /// 値軸タイトル
                    /// </summary>
                    [DataMember(Order = 3, Name = "title")]
                    public TitleObject Title { get; set; } = new TitleObject { Display = true, FontObject = new FontObject { FontSize = 0, FontStyle = 0, FontColor = "000000" } };

                    /// <summary>
                    /// スケールライン
                    /// </summary>
                    [DataMember(Order = 4, Name = "scale_line")]
                    public ScaleLineObject ScaleLine { get; set; } = new ScaleLineObject();

                    /// <summary>
                    /// スケールラベル
                    /// </summary>
                    [DataMember(Order = 5, Name = "scale_label")]
                    public ScaleLabelObject ScaleLabel { get; set; } = new ScaleLabelObject();

                    /// <summary>
                    /// グリッドライン
                    /// </summary>
                    [DataMember(Order = 6, Name = "grid_line")]
                    public GridLineObject GridLine { get; set; } = new GridLineObject { LineStyle = 0, LineWidth = 1, LineColor = "808080" };

                    /// <summary>
                    /// 補助グリッドライン
                    /// </summary>
                    [DataMember(Order = 7, Name = "auxiliary_grid_line")]
                    public GridLineObject AuxiliaryGridLine { get; set; } = new GridLineObject { Display = false, LineStyle = 4, LineWidth = 1, LineColor = "808080" };

                    /// <summary>
                    /// マージン
                    /// </summary>
                    [DataMember(Order = 8, Name = "margin")]
                    public MarginObject Margin { get; set; } = new MarginObject();

                    /// <summary>
                    /// チャンネル追加動作
                    /// </summary>
                    [DataMember(Order = 8, Name = "action_channel_add")]
                    public bool ActionChannnelAdd { get; set; }

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public ValueAxisObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public ValueAxisObject(ValueAxisObject other)
                    {
                        // -- 単純コピー
                        this.Display = other.Display;
                        // Four scalars are copied directly and the six axis parts are rebuilt
                        // below, mirroring TimeAxisObject's copy without its two extra fields.
                        this.DisplayFormat = other.DisplayFormat;
                        this.RelativeTimeDisplayFormat = other.RelativeTimeDisplayFormat;
                        this.ActionChannnelAdd = other.ActionChannnelAdd;

                        // -- 階層
                        this.Title = new TitleObject(other.Title);
                        this.ScaleLine = new ScaleLineObject(other.ScaleLine);
                        this.ScaleLabel = new ScaleLabelObject(other.ScaleLabel);
                        this.GridLine = new GridLineObject(other.GridLine);
                        this.AuxiliaryGridLine = new GridLineObject(other.AuxiliaryGridLine);
                        this.Margin = new MarginObject(other.Margin);
                    }

                    #endregion
                }

                /// <summary>
                /// 波形表示情報
                /// </summary>
                public class WaveObject
                {
                    /// <summary>
                    /// 見出し情報
                    /// </summary>
                    [DataMember(Order = 0, Name = "title")]
                    public TitleObject Title { get; set; } = new TitleObject();

                    /// <summary>
                    /// 探し物バー種類
                    /// </summary>
                    [DataMember(Order = 1, Name = "legend")]
                    public LegendObject Legend { get; set; } = new LegendObject();

                    /// <summary>
                    /// 太線表示
                    /// </summary>
                    [DataMember(Order = 2, Name = "bold")]
                    public bool Bold { get; set; }

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public WaveObject()
                    {
                        // The constructor body runs after the property initializers and assigns
                        // equal values, so a fresh instance has a default title, a default legend
                        // and Bold false. The copy constructor below also sets Bold to false
                        // instead of reading the source, so every copy starts with Bold false.
                        // Inside DisplaySetObject this WaveObject hides LayoutMeta.WaveObject.
                        this.Title = new TitleObject();
                        this.Legend = new LegendObject();
                        this.Bold = false;
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="otehr">原本</param>
                    public WaveObject(WaveObject otehr)
                    {
                        // 単純コピー
                        this.Title = new TitleObject(otehr.Title);

                        // 階層
                        this.Legend = new LegendObject(otehr.Legend);

                        // 固定値
                        this.Bold = false;
                    }

                    #endregion
                    /// <summary>
                    /// 凡例情報
                    /// </summary>
                    public class LegendObject
                    {
                        /// <summary>
                        /// 表示
                        /// </summary>
                        [DataMember(Order = 0, Name = "display")]
                        public bool Display { get; set; }

                        /// <summary>
                        /// 凡例位置
                        /// </summary>
                        /// <note>0:波形エリア内下、1:波形エリア外下、2:波形エリア内上、3:</note>
                        [DataMember(Order = 1, Name = "area")]
                        public int Area { get; set; }

                        /// <summary>
                        /// フォントサイズ変更処理
                        /// </summary>
                        [DataMember(Order = 2, Name = "font_size")]
                        public FontObject FontObject { get; set; } = new FontObject { FontSize = 6, FontStyle = 0 };

                        #region Constructors

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        public LegendObject()
                        {
                        }

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        /// <param name="other">原本</param>
                        public LegendObject(LegendObject other)
                        {
                            // -- 単純コピー
                            this.Display = other.Display;
                            // Display and Area are value copies. Area is an int position code
                            // listed in the note above, and values outside that list are stored
                            // unchanged.
                            this.Area = other.Area;

                            // -- 階層
                            this.FontObject = new FontObject(other.FontObject);
                        }

                        #endregion
                    }
                }

                /// <summary>
                /// 波形表示情報
                /// </summary>
                public class ChannelObject
                {
                    /// <summary>
                    /// 線の太さ
                    /// </summary>
                    [DataMember(Order = 0, Name = "line_width")]
                    public int LineWidth { get; set; } = 1;

                    /// <summary>
                    /// 線の種類
                    /// </summary>
                    [DataMember(Order = 1, Name = "line_style")]
                    public int LineStyle { get; set; }

                    /// <summary>
                    /// Focus機能
                    /// </summary>
                    [DataMember(Order = 1, Name = "focus_id")]
                    public string FocusId { get; set; } = string.Empty;

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public ChannelObject()
                    {
                        // The constructor body runs after the initializers, so LineWidth ends as 6
                        // rather than the initializer's 1. For example, new ChannelObject() yields
                        // LineWidth 6, LineStyle 0 and an empty FocusId.
                        this.LineWidth = 6;
                        this.LineStyle = 0;
                        this.FocusId = string.Empty;
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public ChannelObject(ChannelObject other)
                    {
                        // The copy takes LineWidth from the source, so a copy of a default
                        // instance also has 6.
                        this.LineWidth = other.LineWidth;
                        this.LineStyle = other.LineStyle;
                        this.FocusId = other.FocusId;
                    }

                    #endregion
                }

                /// <summary>
                /// Scale-line settings for one axis: a visibility flag defaulting to true, a
                /// Position code taken from TargetScaleLine, a colour string and an auxiliary-line
                /// flag.
                /// </summary>
                public class ScaleLineObject
                {
                    /// <summary>
                    /// Values of Position: where the scale lines are drawn (the order of the
                    /// display settings' position lists).
                    /// </summary>
                    public static class TargetScaleLine
                    {
                        /// <summary>
                        /// Position defaults to 0, so a new scale line uses POSITION_OUTSIDE until
                        /// it is set.
                        /// </summary>
                        public const int POSITION_OUTSIDE = 0;
                        public const int POSITION_INSIDE = 1;
                        public const int POSITION_BOTH = 2;
                    }

                    [DataMember(Order = 0, Name = "display")]
                    public bool Display { get; set; } = true;

                    [DataMember(Order = 1, Name = "position")]
                    public int Position { get; set; }

                    /// <summary>
                    /// The property is Color, but its JSON key is font_color; the key, not the
                    /// property name, is what gets read and written.
                    /// </summary>
                    [DataMember(Order = 2, Name = "font_color")]
                    public string Color { get; set; } = "000000";

                    [DataMember(Order = 3, Name = "auxiliary_scale_line")]
                    public bool AuxiliaryScaleLine { get; set; }

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public ScaleLineObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public ScaleLineObject(ScaleLineObject other)
                    {
                        // -- 単純コピー
                        this.Display = other.Display;
                        // Four plain copies make a complete duplicate, since the only
                        // reference-type member is an immutable string.
                        this.Position = other.Position;
                        this.Color = other.Color;
                        this.AuxiliaryScaleLine = other.AuxiliaryScaleLine;
                    }

                    #endregion
                }

                /// <summary>
                /// スケールラベル情報
                /// </summary>
                public class ScaleLabelObject
                {
                    /// <summary>
                    /// 0:渡塗りつぶし、1:角度変更
                    /// </summary>
                    [DataMember(Order = 0, Name = "angle")]
                    public int Angle { get; set; }

                    /// <summary>
                    /// フォント大きさ
                    /// </summary>
                    [DataMember(Order = 1, Name = "font_size")]
                    public int FontSize { get; set; }

                    /// <summary>
                    /// フォントスタイル
                    /// </summary>
                    [DataMember(Order = 2, Name = "font_style")]
                    public int FontStyle { get; set; }

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public ScaleLabelObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public ScaleLabelObject(ScaleLabelObject other)
                    {
                        // -- 単純コピー
                        this.Angle = other.Angle;
                        // Angle, FontSize and FontStyle all default to 0. A FontSize of 0 is
                        // stored as is, and this class substitutes no other size.
                        this.FontSize = other.FontSize;
                        this.FontStyle = other.FontStyle;
                    }

                    #endregion
                }

                /// <summary>
                /// グリッド線情報
                /// </summary>
                public class GridLineObject
                {
                    /// <summary>
                    /// Grid-line style is shown by default, with width 1, style 0 and colour
                    /// "808080". The axis classes override Display and LineStyle for their
                    /// auxiliary lines through object initializers.
                    /// </summary>
                    [DataMember(Order = 0, Name = "display")]
                    public bool Display { get; set; } = true;

                    [DataMember(Order = 1, Name = "line_width")]
                    public int LineWidth { get; set; } = 1;

                    [DataMember(Order = 2, Name = "line_style")]
                    public int LineStyle { get; set; }

                    [DataMember(Order = 3, Name = "line_color")]
                    public string LineColor { get; set; } = "808080";

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public GridLineObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public GridLineObject(GridLineObject other)
                    {
                        // 単純コピー
                        this.Display = other.Display;
                        this.LineWidth = other.LineWidth;
                        this.LineStyle = other.LineStyle;
                        this.LineColor = other.LineColor;
                    }

                    #endregion
                }

                /// <summary>
                /// マージン情報
                /// </summary>
                public class MarginObject
                {
                    /// <summary>
                    /// Two integer margins, both 4 by default; this class fixes no unit for them.
                    /// </summary>
                    [DataMember(Order = 0, Name = "scale_label")]
                    public int ScaleLabel { get; set; } = 4;

                    [DataMember(Order = 1, Name = "axis_label")]
                    public int AxisLabel { get; set; } = 4;

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public MarginObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public MarginObject(MarginObject other)
                    {
                        // 単純コピー
                        this.ScaleLabel = other.ScaleLabel;
                        this.AxisLabel = other.AxisLabel;
                    }

                    #endregion
                }

                /// <summary>
                /// カソール情報
                /// </summary>
                public class CursorObject
                {
                    /// <summary>
                    /// カーソル位置のトレースカーソル
                    /// </summary>
                    [DataMember(Order = 0, Name = "trace_cursor")]
                    public CursorStyleObject1 TraceCursor { get; set; } = new CursorStyleObject1 { Display = true, LineWidth = 2, LineStyle = 0, LineColor = "FFFF00" };

                    /// <summary>
                    /// カーソル位置のABカーソル
                    /// </summary>
                    [DataMember(Order = 1, Name = "ab_cursor")]
                    public CursorStyleObject1 ABCursor { get; set; } = new CursorStyleObject1 { Display = true, LineWidth = 2, LineStyle = 0, LineColor = "00FF00" };

                    /// <summary>
                    /// 水平ABカーソル
                    /// </summary>
                    [DataMember(Order = 2, Name = "horizontal_ab_cursor")]
                    public CursorStyleObject2 HorizontalABCursor { get; set; } = new CursorStyleObject2 { Display = false, LineWidth = 2, LineStyle = 0, LineColor = "00FF00" };

                    /// <summary>
                    /// 機器名
                    /// </summary>
                    [DataMember(Order = 3, Name = "model_name")]
                    public bool ModelName { get; set; }

                    /// <summary>
                    /// チャンネル名
                    /// </summary>
                    [DataMember(Order = 4, Name = "channel_name")]
                    public bool ChannelName { get; set; } = true;

                    /// <summary>
                    /// カーソル値
                    /// </summary>
                    [DataMember(Order = 5, Name = "cursor_value")]
                    public bool CursorValue { get; set; } = true;

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public CursorObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public CursorObject(CursorObject other)
                    {
                        // -- 単純コピー
                        this.ModelName = other.ModelName;
                        // The three display flags are copied first. ModelName defaults to false,
                        // while ChannelName and CursorValue default to true.
                        this.ChannelName = other.ChannelName;
                        this.CursorValue = other.CursorValue;

                        // -- 階層
                        this.TraceCursor = new CursorStyleObject1(other.TraceCursor);
                        // TraceCursor and ABCursor are both CursorStyleObject1 but distinct
                        // instances. Each gets its own copy, so changing one cursor's colour in
                        // the copy does not alter the other or the source.
                        this.ABCursor = new CursorStyleObject1(other.ABCursor);
                        // HorizontalABCursor uses CursorStyleObject2, which has the same members.
                        // Its default starts hidden, unlike the other two cursors.
                        this.HorizontalABCursor = new CursorStyleObject2(other.HorizontalABCursor);
                    }

                    #endregion

                    /// <summary>
                    /// カーソル情報 
                    /// </summary>
                    public class CursorStyleObject1
                    {
                        /// <summary>
                        /// Cursor line style. The CursorObject initializers set display, width,
                        /// style and colour, while PlotAreaDisplay stays false in all three
                        /// defaults.
                        /// </summary>
                        [DataMember(Order = 0, Name = "display")]
                        public bool Display { get; set; }

                        [DataMember(Order = 1, Name = "line_width")]
                        public int LineWidth { get; set; } = 1;

                        [DataMember(Order = 2, Name = "line_style")]
                        public int LineStyle { get; set; }

                        /// <summary>
                        /// 背景
                        /// </summary>
                        [DataMember(Order = 3, Name = "line_color")]
                        public string LineColor { get; set; } = string.Empty;

                        [DataMember(Order = 4, Name = "plot_area_display")]
                        public bool PlotAreaDisplay { get; set; }

                        #region Constructors

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        public CursorStyleObject1()
                        {
                        }

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        /// <param name="other">原本</param>
                        public CursorStyleObject1(CursorStyleObject1 other)
                        {
                            // Five direct copies; the colour string is shared, which cannot link
                            // the two objects because strings are immutable.
                            this.Display = other.Display;
                            this.LineWidth = other.LineWidth;
                            this.LineStyle = other.LineStyle;
                            this.LineColor = other.LineColor;
                            this.PlotAreaDisplay = other.PlotAreaDisplay;
                        }

                        #endregion
                    }

                    /// <summary>
                    /// カーソル情報 
                    /// </summary>
                    public class CursorStyleObject2
                    {
                        /// <summary>
                        /// Members and JSON keys match CursorStyleObject1 one for one, so both
                        /// classes serialise to the same JSON shape.
                        /// </summary>
                        [DataMember(Order = 0, Name = "display")]
                        public bool Display { get; set; }

                        [DataMember(Order = 1, Name = "line_width")]
                        public int LineWidth { get; set; } = 1;

                        [DataMember(Order = 2, Name = "line_style")]
                        public int LineStyle { get; set; }

                        /// <summary>
                        /// 背景
                        /// </summary>
                        [DataMember(Order = 3, Name = "line_color")]
                        public string LineColor { get; set; } = string.Empty;

                        [DataMember(Order = 4, Name = "plot_area_display")]
                        public bool PlotAreaDisplay { get; set; }

                        #region Constructors

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        public CursorStyleObject2()
                        {
                        }

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        /// <param name="other">原本</param>
                        public CursorStyleObject2(CursorStyleObject2 other)
                        {
                            this.Display = other.Display;
                            this.LineWidth = other.LineWidth;
                            this.LineStyle = other.LineStyle;
                            this.LineColor = other.LineColor;
                            this.PlotAreaDisplay = other.PlotAreaDisplay;
                        }

                        #endregion

                        /// <summary>
                        /// A flag set nested in CursorStyleObject2 with three booleans that all
                        /// default to false, unlike CursorObject's own ModelName, ChannelName and
                        /// CursorValue flags.
                        /// </summary>
                        public class DisplayItemObject
                        {
                            /// <summary>
                            /// 機器名
                            /// </summary>
                            [DataMember(Order = 0, Name = "instrument_name")]
                            public bool InstrumentName { get; set; }

                            /// <summary>
                            /// チャンネル名
                            /// </summary>
                            [DataMember(Order = 1, Name = "channel_name")]
                            public bool ChannelName { get; set; }

                            /// <summary>
                            /// カーソル値
                            /// </summary>
                            [DataMember(Order = 2, Name = "cursor_value")]
                            public bool CursorValue { get; set; }

                            #region Constructors

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            public DisplayItemObject()
                            {
                            }

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            /// <param name="other">原本</param>
                            public DisplayItemObject(DisplayItemObject other)
                            {
                                // -- 単純コピー
                                this.InstrumentName = other.InstrumentName;
                                this.ChannelName = other.ChannelName;
                                this.CursorValue = other.CursorValue;
                            }

                            #endregion
                        }
                    }
                }

                /// <summary>
                /// イベント表示情報
                /// </summary>
                public class EventObject
                {
                    /// <summary>
                    /// 表示位置色有無
                    /// </summary>
                    [DataMember(Order = 0, Name = "display")]
                    public bool Display { get; set; } = true;

                    /// <summary>
                    /// 測機チャンネル
                    /// </summary>
                    [DataMember(Order = 1, Name = "channel_name")]
                    public string ChannelName { get; set; } = string.Empty;

                    /// <summary>
                    /// 表示イベント種類
                    /// </summary>
                    /// <value>0(anyイベントのみ) :1(analyus_eventのみ):2(すべて)</value>
                    [DataMember(Order = 2, Name = "event_type")]
                    public int EventType { get; set; }

                    /// <summary>
                    /// 解析イベント内容表示
                    /// </summary>
                    [DataMember(Order = 3, Name = "analyze_type")]
                    public int AnalyzeType { get; set; }

                    /// <summary>
                    /// コメント欄
                    /// </summary>
                    [DataMember(Order = 4, Name = "comment")]
                    public string Comment { get; set; } = string.Empty;

                    /// <summary>
                    /// anyイベント情報
                    /// </summary>
                    [DataMember(Order = 5, Name = "any_event")]
                    public AnyEventObject AnyEvent { get; set; } = new AnyEventObject();

                    /// <summary>
                    /// analyzeイベント情報
                    /// </summary>
                    [DataMember(Order = 6, Name = "analyze_event")]
                    public AnalyzeEventObject AnalyzeEvent { get; set; } = new AnalyzeEventObject();

                    /// <summary>
                    /// トリガポイント
                    /// </summary>
                    [DataMember(Order = 7, Name = "trigger_point")]
                    public TriggerObject TriggerPoint { get; set; } = new TriggerObject();

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public EventObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public EventObject(EventObject other)
                    {
                        // Five scalar settings are copied first, then the any-event, analyze-event
                        // and trigger-point sections are rebuilt so the copy owns all three.
                        this.Display = other.Display;
                        this.ChannelName = other.ChannelName;
                        this.EventType = other.EventType;
                        this.AnalyzeType = other.AnalyzeType;
                        this.Comment = other.Comment;
                        this.AnyEvent = new AnyEventObject(other.AnyEvent);
                        this.AnalyzeEvent = new AnalyzeEventObject(other.AnalyzeEvent);
                        // TriggerPoint's type resolves to DisplaySetObject.TriggerObject, the
                        // display-flag class declared after EventObject, not to the channel
                        // trigger that carries a position value; the two only share a name.
                        this.TriggerPoint = new TriggerObject(other.TriggerPoint);
                    }

                    #endregion

                    /// <summary>
                    /// "anyイベント"情報
                    /// </summary>
                    public class AnyEventObject
                    {
                        /// <summary>
                        /// 表示位置色有無
                        /// </summary>
                        [DataMember(Order = 0, Name = "Display")]
                        public bool Display { get; set; } = true;

                        /// <summary>
                        /// 表示項目
                        /// </summary>
                        [DataMember(Order = 1, Name = "display_item")]
                        public DisplayItemObject DisplayItem { get; set; } = new DisplayItemObject();

                        /// <summary>
                        /// 動作項目
                        /// </summary>
                        [DataMember(Order = 2, Name = "action")]
                        public ActionObject Action { get; set; } = new ActionObject();

                        #region Constructors

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        public AnyEventObject()
                        {
                        }

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        /// <param name="other">原本</param>
                        public AnyEventObject(AnyEventObject other)
                        {
                            // 単純コピー
                            this.Display = other.Display;

                            // 階層
                            this.DisplayItem = new DisplayItemObject(other.DisplayItem);
                            // DisplayItem and Action here are AnyEventObject's nested classes.
                            // AnalyzeEventObject declares its own classes with the same names but
                            // different members.
                            this.Action = new ActionObject(other.Action);
                        }

                        #endregion

                        /// <summary>
                        /// "表示項目"情報
                        /// </summary>
                        public class DisplayItemObject
                        {
                            /// <summary>
                            /// 時刻
                            /// </summary>
                            [DataMember(Order = 0, Name = "time")]
                            public bool Time { get; set; } = true;

                            /// <summary>
                            /// コメント
                            /// </summary>
                            [DataMember(Order = 1, Name = "comment")]
                            public bool Comment { get; set; } = true;

                            #region Constructors

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            public DisplayItemObject()
                            {
                            }

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            /// <param name="other">原本</param>
                            public DisplayItemObject(DisplayItemObject other)
                            {
                                // 単純コピー
                                this.Time = other.Time;
                                this.Comment = other.Comment;
                            }

                            #endregion
                        }

                        /// <summary>
                        /// "動作"情報
                        /// </summary>
                        public class ActionObject
                        {
                            /// <summary>
                            /// イベントマーカー
                            /// </summary>
                            /// <remarks>フォーカス位置を波形切り替えで変えない</remarks>
                            [DataMember(Order = 0, Name = "event_marker")]
                            public bool EventMarker { get; set; } = true;

                            /// <summary>
                            /// イベントマーカー
                            /// </summary>
                            /// <remarks>フォーカス位置を波形切り替えで変えない</remarks>
                            [DataMember(Order = 1, Name = "event_marker_comment")]
                            public bool EventMarkerComment { get; set; }

                            #region Constructors

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            public ActionObject()
                            {
                            }

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            /// <param name="other">原本</param>
                            public ActionObject(ActionObject other)
                            {
                                // 単純コピー
                                this.EventMarker = other.EventMarker;
                                // Both flags are copied; EventMarker defaults to true and
                                // EventMarkerComment to false.
                                this.EventMarkerComment = other.EventMarkerComment;
                            }

                            #endregion
                        }
                    }

                    /// <summary>
                    /// "analyzeイベント"情報
                    /// </summary>
                    public class AnalyzeEventObject
                    {
                        /// <summary>
                        /// 表示位置色有無
                        /// </summary>
                        [DataMember(Order = 0, Name = "Display")]
                        public bool Display { get; set; } = true;

                        /// <summary>
                        /// 表示項目
                        /// </summary>
                        [DataMember(Order = 1, Name = "display_item")]
                        public DisplayItemObject DisplayItem { get; set; } = new DisplayItemObject();

                        /// <summary>
                        /// 動作項目
                        /// </summary>
                        [DataMember(Order = 2, Name = "action")]
                        public ActionObject Action { get; set; } = new ActionObject();

                        #region Constructors

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        public AnalyzeEventObject()
                        {
                        }

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        /// <param name="other">原本</param>
                        public AnalyzeEventObject(AnalyzeEventObject other)
                        {
                            // -- 単純コピー
                            this.Display = other.Display;

                            // -- 階層
                            this.DisplayItem = new DisplayItemObject(other.DisplayItem);
                            // Resolves to AnalyzeEventObject's own DisplayItemObject with six
                            // flags, not to the two-flag class under AnyEventObject.
                            this.Action = new ActionObject(other.Action);
                        }

                        #endregion

                        /// <summary>
                        /// "表示項目"情報
                        /// </summary>
                        public class DisplayItemObject
                        {
                            /// <summary>
                            /// 解析機種
                            /// </summary>
                            [DataMember(Order = 0, Name = "analyze_type")]
                            public bool AnalyzeType { get; set; } = true;

                            /// <summary>
                            /// 閾値
                            /// </summary>
                            [DataMember(Order = 1, Name = "threshold")]
                            public bool Threshold { get; set; } = true;

                            /// <summary>
                            /// チャンネル
                            /// </summary>
                            [DataMember(Order = 2, Name = "measuring_machine_name")]
                            public bool MeasuringMachineName { get; set; } = true;

                            /// <summary>
                            /// チャンネル表示名
                            /// </summary>
                            [DataMember(Order = 3, Name = "channel_display_name")]
                            public bool ChannelDisplayName { get; set; } = true;

                            /// <summary>
                            /// 時刻
                            /// </summary>
                            [DataMember(Order = 4, Name = "time")]
                            public bool Time { get; set; } = true;

                            /// <summary>
                            /// コメント
                            /// </summary>
                            [DataMember(Order = 5, Name = "comment")]
                            public bool Comment { get; set; } = true;

                            #region Constructors

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            public DisplayItemObject()
                            {
                            }

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            /// <param name="other">原本</param>
                            public DisplayItemObject(DisplayItemObject other)
                            {
                                // 単純コピー
                                this.AnalyzeType = other.AnalyzeType;
                                // All six display flags default to true and are copied one by one.
                                this.Threshold = other.Threshold;
                                this.MeasuringMachineName = other.MeasuringMachineName;
                                this.ChannelDisplayName = other.ChannelDisplayName;
                                this.Time = other.Time;
                                this.Comment = other.Comment;
                            }

                            #endregion
                        }

                        /// <summary>
                        /// "動作"情報
                        /// </summary>
                        public class ActionObject
                        {
                            /// <summary>
                            /// イベントマーカー
                            /// </summary>
                            /// <remarks>フォーカス位置を波形切り替えで変えない</remarks>
                            [DataMember(Order = 0, Name = "event_marker")]
                            public bool EventMarker { get; set; } = true;

                            /// <summary>
                            /// イベントマーカー
                            /// </summary>
                            /// <remarks>フォーカス位置を波形切り替えで変えない</remarks>
                            [DataMember(Order = 1, Name = "event_marker_comment")]
                            public bool EventMarkerComment { get; set; }

                            #region Constructors

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            public ActionObject()
                            {
                            }

                            /// <summary>
                            /// コンストラクタ
                            /// </summary>
                            /// <param name="other">原本</param>
                            public ActionObject(ActionObject other)
                            {
                                // 単純コピー
                                this.EventMarker = other.EventMarker;
                                // Same keys, same defaults and same copy steps as the any-event
                                // ActionObject.
                                this.EventMarkerComment = other.EventMarkerComment;
                            }

                            #endregion
                        }
                    }
                }

                /// <summary>
                /// Trigger-point display settings: a visibility flag and a pair of item flags, all
                /// defaulting to true. As in the two event classes, the flag's JSON key is
                /// "Display" with a capital D, whereas most other classes here use "display".
                /// </summary>
                public class TriggerObject
                {
                    /// <summary>
                    /// 表示位置色有無
                    /// </summary>
                    [DataMember(Order = 0, Name = "Display")]
                    public bool Display { get; set; } = true;

                    /// <summary>
                    /// 表示項目
                    /// </summary>
                    [DataMember(Order = 1, Name = "display_item")]
                    public DisplayItemObject DisplayItem { get; set; } = new DisplayItemObject();

                    #region Constructors

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    public TriggerObject()
                    {
                    }

                    /// <summary>
                    /// コンストラクタ
                    /// </summary>
                    /// <param name="other">原本</param>
                    public TriggerObject(TriggerObject other)
                    {
                        // 単純コピー
                        this.Display = other.Display;

                        // 階層
                        this.DisplayItem = new DisplayItemObject(other.DisplayItem);
                    }

                    #endregion

                    /// <summary>
                    /// "表示項目"情報
                    /// </summary>
                    public class DisplayItemObject
                    {
                        /// <summary>
                        /// トリガ種類
                        /// </summary>
                        [DataMember(Order = 0, Name = "trigger_kind")]
                        public bool TriggerKind { get; set; } = true;

                        /// <summary>
                        /// 時刻
                        /// </summary>
                        [DataMember(Order = 1, Name = "time")]
                        public bool Time { get; set; } = true;

                        #region Constructors

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        public DisplayItemObject()
                        {
                        }

                        /// <summary>
                        /// コンストラクタ
                        /// </summary>
                        /// <param name="other">原本</param>
                        public DisplayItemObject(DisplayItemObject other)
                        {
                            // 単純コピー
                            this.TriggerKind = other.TriggerKind;
                            // Both flags are copied; there are no reference members to duplicate.
                            this.Time = other.Time;
                        }

                        #endregion
                    }
                }
            }

            /// <summary>
            /// Axis ranges for one wave: AxisX holds two doubles, and AxisY maps a string key to an
            /// array of doubles. AxisX starts as {double.MaxValue, double.MinValue}, so its first
            /// element is larger than its second until real values are stored.
            /// </summary>
            public class DisplayAreaObject
            {
                /// <summary>
                /// 時間軸
                /// </summary>
                [DataMember(Order = 0, Name = "axis_x")]
                public double[] AxisX { get; set; } = new double[2] { double.MaxValue, double.MinValue };

                /// <summary>
                /// 測定項目毎の値軸
                /// </summary>
                [DataMember(Order = 1, Name = "axis_y")]
                public Dictionary<string, double[]> AxisY { get; set; } = new Dictionary<string, double[]> { };

                #region Constructors

                /// <summary>
                /// コンストラクタ
                /// </summary>
                public DisplayAreaObject()
                {
                }

                /// <summary>
                /// コンストラクタ
                /// </summary>
                /// <param name="other">原本</param>
                public DisplayAreaObject(DisplayAreaObject other)
                {
                    // A new array sized to the source is allocated, so unlike
                    // CursorDataObject.FlagCursor any AxisX length is accepted; a null source
                    // array throws when its Length is read.
                    this.AxisX = new double[other.AxisX.Length];
                    Array.Copy(other.AxisX, this.AxisX, other.AxisX.Length);

                    // AxisY still holds the empty dictionary from its initializer, so clearing it
                    // leaves it empty before the loop fills it with copies.
                    this.AxisY.Clear();
                    foreach (KeyValuePair<string, double[]> data in other.AxisY)
                    {
                        // Each array is duplicated element by element, so the copy's ranges can be
                        // changed without touching the source, and a key whose array is null makes
                        // data.Value.Length throw. Example: {"V": [0, 10]} yields a new
                        // two-element array holding 0 and 10 under "V".
                        double[] value = new double[data.Value.Length];
                        Array.Copy(data.Value, value, data.Value.Length);
                        this.AxisY[data.Key] = value;
                    }
                }

                #endregion
            }
        }
    }
}
