/*
 * Exposes the assembly's embedded localized resources as static read-only properties of one class.
 * These are display strings such as report headings, tooltips, messages, labels and unit prefixes,
 * plus bitmaps and icons. Every property hands its own literal key to a single ResourceManager and
 * passes the shared culture field, so one assignment to Culture changes every later lookup. That
 * manager is created lazily on the first property access, so nothing has to be called first.
 * Strings come from GetString; images come from GetObject followed by an explicit cast to Bitmap
 * or Icon. No lookup result is kept in this class, so each property get asks the manager again.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Properties {
    /// <summary>
    ///   指定された型を厳密に型指定されたリソース ルックアップなどに使用する
    ///   などのリソース文字列を検索します。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder クラスが ResGen
    // または Visual Studio のようなツールを使用して自動生成されました。
    // メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションを指定して
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class Resources {
        
        /// <summary>
        /// The one ResourceManager that every property reads through. It stays null until the first
        /// property get and then keeps that instance for the rest of the process, because nothing
        /// in this class ever clears it.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;
        
        /// <summary>
        /// The culture passed to every GetString and GetObject call. It starts as null, and
        /// ResourceManager treats a null culture as the calling thread's CurrentUICulture. Until
        /// Culture is assigned, two threads with different UI cultures can therefore get different
        /// languages from the same property.
        /// </summary>
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        /// <summary>
        /// The constructor is internal and empty, so code outside this assembly cannot create an
        /// instance. No instance state exists, and every useful member is static. The attribute
        /// only silences an analysis warning that the constructor is never called.
        /// </summary>
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            // The manager is built on first need rather than in a static initializer, so merely
            // referencing the type loads no resources.
            get {
                // ReferenceEquals makes this a pure reference comparison that no operator overload
                // can change. No lock is taken, so threads racing through the first access may
                // each build a manager, and all of them are built with the same base name and
                // assembly.
                if (object.ReferenceEquals(resourceMan, null)) {
                    // The base name must equal the manifest name of the embedded .resources data,
                    // and the assembly argument is where satellite assemblies for other cultures
                    // are searched. A wrong base name does not fail here. It surfaces as
                    // MissingManifestResourceException on the first GetString or GetObject that
                    // finds no neutral resources to fall back to.
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources", typeof(Resources).Assembly);
                    // The manager is fully built in the local before it is stored in the static
                    // field, so another thread reading resourceMan sees either null or a complete
                    // instance.
                    resourceMan = temp;
                }
                // After the first call, every call returns the same stored instance, which also
                // keeps the per-culture resource sets that the manager has already loaded.
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   厳密に型指定されたこのリソース クラスを使用して、すべての resource lookup に対し、現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            // Returns exactly what was last assigned, including null. The fallback to the thread's
            // CurrentUICulture happens only inside ResourceManager, never in this getter.
            get {
                return resourceCulture;
            }
            // There is no validation, and any CultureInfo is accepted. Take ja-JP as an example:
            // lookups first try a ja-JP satellite, then the ja parent, then the neutral resources
            // in the main assembly. A culture that has no satellite at all therefore quietly
            // yields the neutral text.
            set {
                // The field is static and shared by all threads, so a set from one thread affects
                // lookups on every thread from then on. Strings or images already fetched, for
                // example text copied into a control, keep their old language. Assigning null
                // restores the per-thread CurrentUICulture behaviour.
                resourceCulture = value;
            }
        }

        /// <summary>
        /// This is the only property whose name differs from its key. The key contains square
        /// brackets, which a C# identifier cannot contain, so the property uses underscores while
        /// the lookup keeps the literal. Renaming the property leaves the lookup intact, but
        /// editing the string literal breaks it.
        /// </summary>
        public static string _Empty_1_ {
            get {
                // GetString returns null when neither the resolved culture nor any of its
                // fallbacks holds this key. It throws InvalidOperationException when the entry
                // exists but holds something other than a string.
                return ResourceManager.GetString("_Empty[1]", resourceCulture);
            }
        }
        
        /// <summary>
        /// Every image getter follows one pattern: an untyped GetObject followed by an explicit
        /// cast. For a missing key GetObject returns null, and casting null yields null rather than
        /// throwing, so an absent image reaches the caller as null.
        /// </summary>
        public static System.Drawing.Bitmap A_X_AXIS_CURSOR_18X {
            get {
                // ResourceManager matches keys case-sensitively unless IgnoreCase is set, and it
                // is not set on this manager. The literal must therefore match the stored resource
                // name letter for letter.
                object obj = ResourceManager.GetObject("A_X_AXIS_CURSOR_18X", resourceCulture);
                // The cast throws InvalidCastException if the entry under this key is some other
                // type, such as an Icon or a string, rather than a Bitmap.
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The 18X and 28X variants of a cursor image are separate entries, each fetched by its own
        /// key. Nothing here scales one size from the other, so a new size needs its own resource
        /// entry and property.
        /// </summary>
        public static System.Drawing.Bitmap A_X_AXIS_CURSOR_28X {
            get {
                object obj = ResourceManager.GetObject("A_X_AXIS_CURSOR_28X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The Y-axis cursor image has only an 18X entry among these properties. Code that picks a
        /// size by name must not assume that a 28X counterpart property exists.
        /// </summary>
        public static System.Drawing.Bitmap A_Y_AXIS_CURSOR_18X {
            get {
                object obj = ResourceManager.GetObject("A_Y_AXIS_CURSOR_18X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// Images are looked up with the same culture argument as strings. A satellite assembly
        /// that carries an entry under this key can therefore replace the image for its culture,
        /// and otherwise the neutral image is returned.
        /// </summary>
        public static System.Drawing.Bitmap ANALYSIS {
            get {
                object obj = ResourceManager.GetObject("ANALYSIS", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The B cursor images mirror the A ones key for key, but each lookup is independent.
        /// Adding or removing one leaves the other untouched.
        /// </summary>
        public static System.Drawing.Bitmap B_X_AXIS_CURSOR_18X {
            get {
                object obj = ResourceManager.GetObject("B_X_AXIS_CURSOR_18X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap B_X_AXIS_CURSOR_28X {
            get {
                object obj = ResourceManager.GetObject("B_X_AXIS_CURSOR_28X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap B_Y_AXIS_CURSOR_18X {
            get {
                object obj = ResourceManager.GetObject("B_Y_AXIS_CURSOR_18X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// Enabled and disabled variants are distinct resource entries. This class only returns the
        /// one asked for, so choosing between them according to control state is up to the caller.
        /// </summary>
        public static System.Drawing.Bitmap CHECK_ABLE {
            get {
                object obj = ResourceManager.GetObject("CHECK_ABLE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap CHECK_DISABLE {
            get {
                object obj = ResourceManager.GetObject("CHECK_DISABLE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The key includes the NARROW_DOWN segment, which makes it a separate entry from
        /// CHECK_ABLE. Similar names never alias one another, because lookup is by exact key only.
        /// </summary>
        public static System.Drawing.Bitmap CHECK_NARROW_DOWN_ABLE {
            get {
                object obj = ResourceManager.GetObject("CHECK_NARROW_DOWN_ABLE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap CHECK_NARROW_DOWN_DISABLE {
            get {
                object obj = ResourceManager.GetObject("CHECK_NARROW_DOWN_DISABLE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The four LARGE check images cover every on/off and enable/disable pairing. Each is a
        /// standalone entry, and none is produced by recolouring another.
        /// </summary>
        public static System.Drawing.Bitmap CHECK_OFF_DISABLE_LARGE {
            get {
                object obj = ResourceManager.GetObject("CHECK_OFF_DISABLE_LARGE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap CHECK_OFF_ENABLE_LARGE {
            get {
                object obj = ResourceManager.GetObject("CHECK_OFF_ENABLE_LARGE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap CHECK_ON_DISABLE_LARGE {
            get {
                object obj = ResourceManager.GetObject("CHECK_ON_DISABLE_LARGE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap CHECK_ON_ENABLE_LARGE {
            get {
                object obj = ResourceManager.GetObject("CHECK_ON_ENABLE_LARGE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// This key is in mixed case, and properties here repeat their key exactly. Because lookup
        /// is case-sensitive, writing the literal as COPYHL would return null.
        /// </summary>
        public static System.Drawing.Bitmap CopyHL {
            get {
                object obj = ResourceManager.GetObject("CopyHL", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The CSV_OUTPUT image and the TS_DESC_TOOLTIP_CSV_OUTPUT string share wording but are
        /// different keys holding different types, both served by the same manager.
        /// </summary>
        public static System.Drawing.Bitmap CSV_OUTPUT {
            get {
                object obj = ResourceManager.GetObject("CSV_OUTPUT", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The numbers in the key are part of its name only. The getter never checks the returned
        /// bitmap's dimensions, so a replacement image of another size is returned as-is.
        /// </summary>
        public static System.Drawing.Bitmap DEFAULT_LOGO_640_120 {
            get {
                object obj = ResourceManager.GetObject("DEFAULT_LOGO_640_120", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap DISPLAY_SETTING {
            get {
                object obj = ResourceManager.GetObject("DISPLAY_SETTING", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap ENTIRE_WAVE_FITTING {
            get {
                object obj = ResourceManager.GetObject("ENTIRE_WAVE_FITTING", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap EVENT {
            get {
                object obj = ResourceManager.GetObject("EVENT", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap FLAG {
            get {
                object obj = ResourceManager.GetObject("FLAG", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// This entry is cast to Icon, not Bitmap, so the resource must be stored as an icon.
        /// Reading it through a Bitmap cast would throw InvalidCastException, and the reverse holds
        /// for the bitmap properties.
        /// </summary>
        public static System.Drawing.Icon FUNCTION_LOGGING {
            get {
                object obj = ResourceManager.GetObject("FUNCTION_LOGGING", resourceCulture);
                // The cast has the same null behaviour as the bitmap getters: a missing key
                // returns null, not an exception.
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        /// The image is returned as a plain Bitmap object. Selecting or animating frames is left
        /// entirely to the caller.
        /// </summary>
        public static System.Drawing.Bitmap GIF_LOAD {
            get {
                object obj = ResourceManager.GetObject("GIF_LOAD", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap HELP {
            get {
                object obj = ResourceManager.GetObject("HELP", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The digits in LAYOUT1, LAYOUT2, LAYOUT4 and LAYOUT8 are literal parts of the keys. No
        /// key is built from a number at run time, so supporting another layout count takes a new
        /// entry and a new property.
        /// </summary>
        public static System.Drawing.Bitmap LAYOUT1 {
            get {
                object obj = ResourceManager.GetObject("LAYOUT1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap LAYOUT2 {
            get {
                object obj = ResourceManager.GetObject("LAYOUT2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap LAYOUT4 {
            get {
                object obj = ResourceManager.GetObject("LAYOUT4", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap LAYOUT8 {
            get {
                object obj = ResourceManager.GetObject("LAYOUT8", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// MOVE_CURSOR_16X and MOVE_CURSOR_32X are independent entries, and no size is derived from
        /// the other.
        /// </summary>
        public static System.Drawing.Bitmap MOVE_CURSOR_16X {
            get {
                object obj = ResourceManager.GetObject("MOVE_CURSOR_16X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap MOVE_CURSOR_32X {
            get {
                object obj = ResourceManager.GetObject("MOVE_CURSOR_32X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap NAME_EDIT {
            get {
                object obj = ResourceManager.GetObject("NAME_EDIT", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The PANNING images come in size and state variants, and each is a separate key.
        /// PANNING_16X and PANNING_GRAB_16X are distinct entries even though they share a size
        /// suffix.
        /// </summary>
        public static System.Drawing.Bitmap PANNING_16X {
            get {
                object obj = ResourceManager.GetObject("PANNING_16X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap PANNING_ABLE_28X {
            get {
                object obj = ResourceManager.GetObject("PANNING_ABLE_28X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap PANNING_DISABLE_28X {
            get {
                object obj = ResourceManager.GetObject("PANNING_DISABLE_28X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap PANNING_GRAB_16X {
            get {
                object obj = ResourceManager.GetObject("PANNING_GRAB_16X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The POWER_ images are listed together only because their keys sort together. The class
        /// holds no relation or index between them.
        /// </summary>
        public static System.Drawing.Bitmap POWER_BAR_GRAPH {
            get {
                object obj = ResourceManager.GetObject("POWER_BAR_GRAPH", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap POWER_CALC {
            get {
                object obj = ResourceManager.GetObject("POWER_CALC", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap POWER_LIST {
            get {
                object obj = ResourceManager.GetObject("POWER_LIST", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The 3 and 8 in POWER_VECTOR3 and POWER_VECTOR8 are part of the key text only, and
        /// nothing selects between them numerically.
        /// </summary>
        public static System.Drawing.Bitmap POWER_VECTOR3 {
            get {
                object obj = ResourceManager.GetObject("POWER_VECTOR3", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap POWER_VECTOR8 {
            get {
                object obj = ResourceManager.GetObject("POWER_VECTOR8", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The PW336x keys mix letter case. Because lookups are case-sensitive, each literal has to
        /// keep its exact casing.
        /// </summary>
        public static System.Drawing.Bitmap PW336x_Harm {
            get {
                object obj = ResourceManager.GetObject("PW336x_Harm", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap PW336x_Setting {
            get {
                object obj = ResourceManager.GetObject("PW336x_Setting", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// This key writes the X in upper case, while its neighbours use lower case. Members are
        /// ordered without regard to case, which is why it sits between them, and its literal must
        /// stay upper case to be found.
        /// </summary>
        public static System.Drawing.Bitmap PW336X_VECTOR {
            get {
                object obj = ResourceManager.GetObject("PW336X_VECTOR", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap PW336x_Wave {
            get {
                object obj = ResourceManager.GetObject("PW336x_Wave", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// Report_Content_ is just part of the key string. This class has no prefix-based or
        /// grouped lookup, so each heading is fetched individually.
        /// </summary>
        public static string Report_Content_Avg {
            get {
                return ResourceManager.GetString("Report_Content_Avg", resourceCulture);
            }
        }
        
        /// <summary>
        /// Each get performs a fresh lookup. After ResourceManager has loaded the resource set for
        /// a culture it keeps that set, so repeated reads of the same property cost a table lookup,
        /// not a reload.
        /// </summary>
        public static string Report_Content_Brief {
            get {
                return ResourceManager.GetString("Report_Content_Brief", resourceCulture);
            }
        }
        
        public static string Report_Content_Chart {
            get {
                return ResourceManager.GetString("Report_Content_Chart", resourceCulture);
            }
        }
        
        public static string Report_Content_Comment {
            get {
                return ResourceManager.GetString("Report_Content_Comment", resourceCulture);
            }
        }
        
        /// <summary>
        /// This date heading and TS_TXT_COMMON_DATE are distinct keys. Changing one entry's text
        /// does not alter the other.
        /// </summary>
        public static string Report_Content_Date {
            get {
                return ResourceManager.GetString("Report_Content_Date", resourceCulture);
            }
        }
        
        /// <summary>
        /// The finish and start date-time headings are separate keys with no shared formatting. Any
        /// date value placed next to them is produced by callers.
        /// </summary>
        public static string Report_Content_Finish_DateTime {
            get {
                return ResourceManager.GetString("Report_Content_Finish_DateTime", resourceCulture);
            }
        }
        
        public static string Report_Content_Instrument {
            get {
                return ResourceManager.GetString("Report_Content_Instrument", resourceCulture);
            }
        }
        
        /// <summary>
        /// Instrument_Name and Instrument are separate entries. The longer key is not built by
        /// appending to the shorter one.
        /// </summary>
        public static string Report_Content_Instrument_Name {
            get {
                return ResourceManager.GetString("Report_Content_Instrument_Name", resourceCulture);
            }
        }
        
        public static string Report_Content_Item {
            get {
                return ResourceManager.GetString("Report_Content_Item", resourceCulture);
            }
        }
        
        public static string Report_Content_List {
            get {
                return ResourceManager.GetString("Report_Content_List", resourceCulture);
            }
        }
        
        public static string Report_Content_Logging {
            get {
                return ResourceManager.GetString("Report_Content_Logging", resourceCulture);
            }
        }
        
        public static string Report_Content_Logging_Interval {
            get {
                return ResourceManager.GetString("Report_Content_Logging_Interval", resourceCulture);
            }
        }
        
        /// <summary>
        /// The Max, Min and Avg report headings are labels only. No statistic is computed anywhere
        /// in this class.
        /// </summary>
        public static string Report_Content_Max {
            get {
                return ResourceManager.GetString("Report_Content_Max", resourceCulture);
            }
        }
        
        public static string Report_Content_Meas_Value {
            get {
                return ResourceManager.GetString("Report_Content_Meas_Value", resourceCulture);
            }
        }
        
        public static string Report_Content_MeasInfo {
            get {
                return ResourceManager.GetString("Report_Content_MeasInfo", resourceCulture);
            }
        }
        
        public static string Report_Content_Min {
            get {
                return ResourceManager.GetString("Report_Content_Min", resourceCulture);
            }
        }
        
        /// <summary>
        /// The start heading is an independent entry from the finish heading read earlier, even
        /// though callers may show them as a pair.
        /// </summary>
        public static string Report_Content_Start_DateTime {
            get {
                return ResourceManager.GetString("Report_Content_Start_DateTime", resourceCulture);
            }
        }
        
        public static string Report_Content_Stats {
            get {
                return ResourceManager.GetString("Report_Content_Stats", resourceCulture);
            }
        }
        
        public static string Report_Content_Time {
            get {
                return ResourceManager.GetString("Report_Content_Time", resourceCulture);
            }
        }
        
        /// <summary>
        /// The report title is fetched like any other string, so it is null when the key is absent
        /// from every culture in the fallback chain.
        /// </summary>
        public static string Report_Content_Title {
            get {
                return ResourceManager.GetString("Report_Content_Title", resourceCulture);
            }
        }
        
        /// <summary>
        /// ReverseAngle is one of the mixed-case image keys. The property name repeats the key
        /// exactly, including its casing.
        /// </summary>
        public static System.Drawing.Bitmap ReverseAngle {
            get {
                object obj = ResourceManager.GetObject("ReverseAngle", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// SEARCH_ABLE and SEARCH_DISABLE are independent entries. Both must exist for a caller
        /// that switches between them to receive two non-null images.
        /// </summary>
        public static System.Drawing.Bitmap SEARCH_ABLE {
            get {
                object obj = ResourceManager.GetObject("SEARCH_ABLE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap SEARCH_DISABLE {
            get {
                object obj = ResourceManager.GetObject("SEARCH_DISABLE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// This family uses the suffix DISABLED, while the check and search images use DISABLE.
        /// Each literal has to be copied exactly, not inferred from a pattern.
        /// </summary>
        public static System.Drawing.Bitmap SETTING {
            get {
                object obj = ResourceManager.GetObject("SETTING", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap SETTING_DISABLED {
            get {
                object obj = ResourceManager.GetObject("SETTING_DISABLED", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap STATISTICS_ABLE {
            get {
                object obj = ResourceManager.GetObject("STATISTICS_ABLE", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// Although the key contains ICON, this entry is cast to Bitmap. It must therefore be
        /// stored as a bitmap, unlike the two entries that are read as Icon.
        /// </summary>
        public static System.Drawing.Bitmap STOP_LOGGING_ICON_32X {
            get {
                object obj = ResourceManager.GetObject("STOP_LOGGING_ICON_32X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// TRACE_CURSOR_18X and TRACE_CURSOR_28X follow the same separate-entry-per-size rule as
        /// the A and B cursor images.
        /// </summary>
        public static System.Drawing.Bitmap TRACE_CURSOR_18X {
            get {
                object obj = ResourceManager.GetObject("TRACE_CURSOR_18X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap TRACE_CURSOR_28X {
            get {
                object obj = ResourceManager.GetObject("TRACE_CURSOR_28X", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The expand and fold images are two entries. Toggling between them is decided by callers.
        /// </summary>
        public static System.Drawing.Bitmap TRI_EXPAND {
            get {
                object obj = ResourceManager.GetObject("TRI_EXPAND", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        public static System.Drawing.Bitmap TRI_FOLD {
            get {
                object obj = ResourceManager.GetObject("TRI_FOLD", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// The TRIGGER image and the TS_DESC_TOOLTIP_TRIGGER string live in the same resource data
        /// under different keys. One manager serves entries of different types, and only the key
        /// decides which one is returned.
        /// </summary>
        public static System.Drawing.Bitmap TRIGGER {
            get {
                object obj = ResourceManager.GetObject("TRIGGER", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        /// Tooltip text is returned verbatim. This class never substitutes a default for an absent
        /// key, so a missing entry reaches whatever control shows it as null.
        /// </summary>
        public static string TS_DESC_TOOLTIP_ADJUST_CURSOR_AB {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_ADJUST_CURSOR_AB", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_ALL_DISPLAY {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_ALL_DISPLAY", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_AUTO_SCALE {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_AUTO_SCALE", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_CSV_OUTPUT {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_CSV_OUTPUT", resourceCulture);
            }
        }
        
        /// <summary>
        /// Each tooltip string is resolved against the culture in force at the moment of the get. A
        /// tooltip assigned before a Culture change keeps its earlier language until it is read
        /// again.
        /// </summary>
        public static string TS_DESC_TOOLTIP_CURSOR {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_DISPLAY_SETTING {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_DISPLAY_SETTING", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_EVENT_LEVEL {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_EVENT_LEVEL", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_EVENT_TIME {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_EVENT_TIME", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_EVENT_WINDOW_DOWN {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_EVENT_WINDOW_DOWN", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_EVENT_WINDOW_UP {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_EVENT_WINDOW_UP", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_LAYOUT {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_LAYOUT", resourceCulture);
            }
        }
        
        /// <summary>
        /// The AUTOUPDATE variant and the plain LOGGING_DISABLED_CONTROL key are separate entries.
        /// Neither falls back to the other when missing.
        /// </summary>
        public static string TS_DESC_TOOLTIP_LOGGING_AUTOUPDATE_DISABLED_CONTROL {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_LOGGING_AUTOUPDATE_DISABLED_CONTROL", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_LOGGING_DISABLED_CONTROL", resourceCulture);
            }
        }
        
        /// <summary>
        /// The panning OFF and ON texts are two keys. Which one applies is chosen by callers from
        /// their own state.
        /// </summary>
        public static string TS_DESC_TOOLTIP_PANNING_OFF {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_PANNING_OFF", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_PANNING_ON {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_PANNING_ON", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_POWER_CALC {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_POWER_CALC", resourceCulture);
            }
        }
        
        /// <summary>
        /// This disabled-control tooltip is its own entry, apart from TS_DESC_TOOLTIP_POWER_CALC,
        /// and must exist separately in every translated resource set that should show it.
        /// </summary>
        public static string TS_DESC_TOOLTIP_POWER_CALC_DISABLED_CONTROL {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_POWER_CALC_DISABLED_CONTROL", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_TRIGGER {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_TRIGGER", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_WAVE_FITTING {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_WAVE_FITTING", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_WAVE_PICTURE_OUTPUT {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_WAVE_PICTURE_OUTPUT", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_WAVE_POSITIONING {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_WAVE_POSITIONING", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_WINDOW {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_WINDOW", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_X_AXIS_SETTING {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_X_AXIS_SETTING", resourceCulture);
            }
        }
        
        /// <summary>
        /// Zoom down and zoom up texts are separate keys. No direction is derived from a shared
        /// string.
        /// </summary>
        public static string TS_DESC_TOOLTIP_X_ZOOM_DOWN {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_X_ZOOM_DOWN", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_X_ZOOM_UP {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_X_ZOOM_UP", resourceCulture);
            }
        }
        
        public static string TS_DESC_TOOLTIP_Y_AXIS_SETTING {
            get {
                return ResourceManager.GetString("TS_DESC_TOOLTIP_Y_AXIS_SETTING", resourceCulture);
            }
        }
        
        /// <summary>
        /// Message strings come back unformatted. If a caller passes one to string.Format, every
        /// culture's entry must keep its placeholder indices within the argument count, or
        /// string.Format throws FormatException.
        /// </summary>
        public static string TS_MSG_INFO_CHANNEL_AXIS_FOCUSED_NOT_MODIFIED {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_CHANNEL_AXIS_FOCUSED_NOT_MODIFIED", resourceCulture);
            }
        }
        
        /// <summary>
        /// This key and TS_MSG_INFO_TIME_AXIS_LOWER_1MS share a suffix but are distinct entries.
        /// </summary>
        public static string TS_MSG_INFO_CHANNEL_LOWER_1MS {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_CHANNEL_LOWER_1MS", resourceCulture);
            }
        }
        
        /// <summary>
        /// The channel-over message and the report channel-over message are looked up
        /// independently. Changing one leaves the other as it was.
        /// </summary>
        public static string TS_MSG_INFO_CHANNEL_OVER {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_CHANNEL_OVER", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_CURSOR_AB_RANGE {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_CURSOR_AB_RANGE", resourceCulture);
            }
        }
        
        /// <summary>
        /// DELETE_ALL_ANY_EVENT and DELETE_ANY_EVENT differ only by the ALL segment, and exact-key
        /// lookup treats them as unrelated entries.
        /// </summary>
        public static string TS_MSG_INFO_DELETE_ALL_ANY_EVENT {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_DELETE_ALL_ANY_EVENT", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_DELETE_ANY_EVENT {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_DELETE_ANY_EVENT", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_ENTER_NUMERIC {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_ENTER_NUMERIC", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_FILE_SAVE {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_FILE_SAVE", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_FIT_TO_TOP_BAR {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_FIT_TO_TOP_BAR", resourceCulture);
            }
        }
        
        /// <summary>
        /// INIT_PARAMS here and SETTING_INIT_PARAM further on differ in wording and plurality. Each
        /// literal must match its own entry.
        /// </summary>
        public static string TS_MSG_INFO_INIT_PARAMS {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_INIT_PARAMS", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_INVALID_LOWER_UPPER_ORDER {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_INVALID_LOWER_UPPER_ORDER", resourceCulture);
            }
        }
        
        /// <summary>
        /// A message fetched before Culture is reassigned stays in the earlier language. Only a
        /// fresh get after the change resolves against the new culture.
        /// </summary>
        public static string TS_MSG_INFO_LANGUAGE {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_LANGUAGE", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_LOGGING_START_WAIT_WAVEFORM {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_LOGGING_START_WAIT_WAVEFORM", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_LOGGING_STOPPING {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_LOGGING_STOPPING", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_PROCESS_CANCEL {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_PROCESS_CANCEL", resourceCulture);
            }
        }
        
        /// <summary>
        /// No waiting or receiving happens here. The property only fetches text for callers to
        /// display.
        /// </summary>
        public static string TS_MSG_INFO_RECV_WAIT {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_RECV_WAIT", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_REPORT_CHANNEL_NONE {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_REPORT_CHANNEL_NONE", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_REPORT_CHANNEL_OVER {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_REPORT_CHANNEL_OVER", resourceCulture);
            }
        }
        
        /// <summary>
        /// Any limit that the text mentions is not enforced by this class. Only the string is
        /// returned.
        /// </summary>
        public static string TS_MSG_INFO_REPORT_LIMIT_INTERVAL_HOURS {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_REPORT_LIMIT_INTERVAL_HOURS", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_SAME_CURSOR_AB {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_SAME_CURSOR_AB", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_SEARCH_CHANNEL_EMPTY {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_SEARCH_CHANNEL_EMPTY", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_SETTING_INIT_PARAM {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_SETTING_INIT_PARAM", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_START_WAIT {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_START_WAIT", resourceCulture);
            }
        }
        
        /// <summary>
        /// The key literal must be spelled identically to the stored resource name. Changing its
        /// letters on only one side makes the lookup return null.
        /// </summary>
        public static string TS_MSG_INFO_STATISTIC_ALANALYSIS_EMPTY {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_STATISTIC_ALANALYSIS_EMPTY", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_STATISTIC_CHANNEL_EMPTY {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_STATISTIC_CHANNEL_EMPTY", resourceCulture);
            }
        }
        
        /// <summary>
        /// A lookup that finds no satellite for the current culture falls back to the neutral
        /// resources. Such a message appears in the neutral language rather than being null, as
        /// long as the neutral set holds the key.
        /// </summary>
        public static string TS_MSG_INFO_STOPPED_LOGGING_STORAGE_SHORT {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_STOPPED_LOGGING_STORAGE_SHORT", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_TIME_AXIS_CHANGE {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_TIME_AXIS_CHANGE", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_TIME_AXIS_DIFF_INTERVAL_POINT {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_TIME_AXIS_DIFF_INTERVAL_POINT", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_TIME_AXIS_EXTERNAL_POINT {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_TIME_AXIS_EXTERNAL_POINT", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_TIME_AXIS_LOWER_1MS {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_TIME_AXIS_LOWER_1MS", resourceCulture);
            }
        }
        
        public static string TS_MSG_INFO_UPPER_LOWER_TOO_CLOSE {
            get {
                return ResourceManager.GetString("TS_MSG_INFO_UPPER_LOWER_TOO_CLOSE", resourceCulture);
            }
        }
        
        /// <summary>
        /// This key has no INFO or WARN segment, unlike its neighbours. It must be kept exactly as
        /// written, because no prefix convention is applied during lookup.
        /// </summary>
        public static string TS_MSG_LOGGING_CONFIRM_STOP {
            get {
                return ResourceManager.GetString("TS_MSG_LOGGING_CONFIRM_STOP", resourceCulture);
            }
        }
        
        /// <summary>
        /// Warning texts are plain strings too. No severity, icon or dialog behaviour is attached
        /// by this class.
        /// </summary>
        public static string TS_MSG_WARN_EXCEPTION {
            get {
                return ResourceManager.GetString("TS_MSG_WARN_EXCEPTION", resourceCulture);
            }
        }
        
        /// <summary>
        /// The literal ends in LENG, and the stored entry must carry the same ending for the lookup
        /// to succeed.
        /// </summary>
        public static string TS_MSG_WARN_INPUT_TEXT_LENG {
            get {
                return ResourceManager.GetString("TS_MSG_WARN_INPUT_TEXT_LENG", resourceCulture);
            }
        }
        
        public static string TS_MSG_WARN_SAVE_EVENT_FILE {
            get {
                return ResourceManager.GetString("TS_MSG_WARN_SAVE_EVENT_FILE", resourceCulture);
            }
        }
        
        public static string TS_MSG_WARN_SAVE_LAYOUT {
            get {
                return ResourceManager.GetString("TS_MSG_WARN_SAVE_LAYOUT", resourceCulture);
            }
        }
        
        /// <summary>
        /// The TS_TXT_COMMON_ keys hold short shared words and labels. Sharing one entry across
        /// several screens means changing its text changes every screen that reads it.
        /// </summary>
        public static string TS_TXT_COMMON_ABSOLUTE_TIME {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_ABSOLUTE_TIME", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_ALL {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_ALL", resourceCulture);
            }
        }
        
        /// <summary>
        /// Any entry that exists but holds empty text comes back as an empty string, whereas an
        /// absent key comes back as null. Callers testing only for null will not catch the first
        /// case.
        /// </summary>
        public static string TS_TXT_COMMON_AUTO {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_AUTO", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_BANDWIDTH {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_BANDWIDTH", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_CHANGE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_CHANGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_CHANNEL_ID {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_CHANNEL_ID", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_COMMENT {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_COMMENT", resourceCulture);
            }
        }
        
        /// <summary>
        /// The CURSOR_TRACE base key and its A, AH, B and BH variants are five separate entries.
        /// None is composed from the base key at run time.
        /// </summary>
        public static string TS_TXT_COMMON_CURSOR_TRACE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_CURSOR_TRACE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_CURSOR_TRACE_A {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_CURSOR_TRACE_A", resourceCulture);
            }
        }
        
        /// <summary>
        /// The AH variant is a key of its own. A missing AH entry is not replaced by the plain A
        /// text.
        /// </summary>
        public static string TS_TXT_COMMON_CURSOR_TRACE_AH {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_CURSOR_TRACE_AH", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_CURSOR_TRACE_B {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_CURSOR_TRACE_B", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_CURSOR_TRACE_BH {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_CURSOR_TRACE_BH", resourceCulture);
            }
        }
        
        /// <summary>
        /// DATA_AGGR_FACTOR and DATA_AGGR_MAX_LEVEL are labels only. Aggregation happens elsewhere,
        /// if at all.
        /// </summary>
        public static string TS_TXT_COMMON_DATA_AGGR_FACTOR {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DATA_AGGR_FACTOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DATA_AGGR_MAX_LEVEL {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DATA_AGGR_MAX_LEVEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DATA_COUNT {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DATA_COUNT", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DATA_DIR {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DATA_DIR", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DATA_ID {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DATA_ID", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DATA_POSITION {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DATA_POSITION", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DATA_VALUE_LENGTH {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DATA_VALUE_LENGTH", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DATA_VALUE_TYPE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DATA_VALUE_TYPE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DATE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DATE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DECREASE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DECREASE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The literal contains a doubled E, and lookup works only while the stored resource name
        /// contains the same letters.
        /// </summary>
        public static string TS_TXT_COMMON_DEEFAULT_DISPLAY_NAME {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DEEFAULT_DISPLAY_NAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DISPLAY_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DISPLAY_COLOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DISPLAY_NAME {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DISPLAY_NAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_DOWN {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_DOWN", resourceCulture);
            }
        }
        
        /// <summary>
        /// EVENT_ANALYSIS and EVENT_ANALYZE are distinct keys. Callers must use the exact one whose
        /// entry exists in the resource data.
        /// </summary>
        public static string TS_TXT_COMMON_EVENT_ANALYSIS {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_EVENT_ANALYSIS", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_EVENT_ANALYZE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_EVENT_ANALYZE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_EVENT_ANY {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_EVENT_ANY", resourceCulture);
            }
        }
        
        /// <summary>
        /// The EVENT_ANY and EVENT_ARBITRAL strings are independent entries that happen to sort
        /// next to each other.
        /// </summary>
        public static string TS_TXT_COMMON_EVENT_ARBITRAL {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_EVENT_ARBITRAL", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_FILE_VERSION {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_FILE_VERSION", resourceCulture);
            }
        }
        
        /// <summary>
        /// FONT_BOLD and FONT_NORMAL return text only. No Font objects are created or cached here.
        /// </summary>
        public static string TS_TXT_COMMON_FONT_BOLD {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_FONT_BOLD", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_FONT_NORMAL {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_FONT_NORMAL", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_HIDE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_HIDE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_IN_OUT {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_IN_OUT", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_INCREASE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_INCREASE", resourceCulture);
            }
        }
        
        /// <summary>
        /// INCREMENT_TIME and the INTERVAL keys that follow are labels. No time arithmetic takes
        /// place in this class.
        /// </summary>
        public static string TS_TXT_COMMON_INCREMENT_TIME {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_INCREMENT_TIME", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_INSTRUMENT_DISPLAY_NAME {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_INSTRUMENT_DISPLAY_NAME", resourceCulture);
            }
        }
        
        /// <summary>
        /// Model and serial labels are separate entries. The instrument values shown beside them
        /// come from callers, not from resources.
        /// </summary>
        public static string TS_TXT_COMMON_INSTRUMENT_MODEL {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_INSTRUMENT_MODEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_INSTRUMENT_SERIAL {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_INSTRUMENT_SERIAL", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_INTERVAL {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_INTERVAL", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_INTERVAL_IS_FIXED {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_INTERVAL_IS_FIXED", resourceCulture);
            }
        }
        
        /// <summary>
        /// INTERVAL_SECOND is a separate key from INTERVAL. Unit wording is whatever the resource
        /// holds for the resolved culture.
        /// </summary>
        public static string TS_TXT_COMMON_INTERVAL_SECOND {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_INTERVAL_SECOND", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_INTERVAL_TYPE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_INTERVAL_TYPE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_LEVEL {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_LEVEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_LOCAL_MAX_POS {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_LOCAL_MAX_POS", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_LOCAL_MIN_POS {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_LOCAL_MIN_POS", resourceCulture);
            }
        }
        
        /// <summary>
        /// The LOWER_LIMIT and UPPER_LIMIT labels impose no limits. Range checks happen elsewhere.
        /// </summary>
        public static string TS_TXT_COMMON_LOWER_LIMIT {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_LOWER_LIMIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_MAX_POS {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_MAX_POS", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_MEASURED_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_MEASURED_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_MEASUREMENT_END_TIME {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_MEASUREMENT_END_TIME", resourceCulture);
            }
        }
        
        /// <summary>
        /// The measurement end-time and start-time labels are independent entries, looked up
        /// separately even when they are displayed together.
        /// </summary>
        public static string TS_TXT_COMMON_MEASUREMENT_START_TIME {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_MEASUREMENT_START_TIME", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_MIN_POS {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_MIN_POS", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_NONE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_NONE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_OTHER_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_OTHER_COLOR", resourceCulture);
            }
        }
        
        /// <summary>
        /// The key repeats the word SCALING by design of its name. The literal must be kept as
        /// written.
        /// </summary>
        public static string TS_TXT_COMMON_SCALING_IS_SCALING {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_SCALING_IS_SCALING", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_SCALING_OFFSET {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_SCALING_OFFSET", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_SCALING_RATE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_SCALING_RATE", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_SHOW {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_SHOW", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_SLOPE {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_SLOPE", resourceCulture);
            }
        }
        
        /// <summary>
        /// Like every other property here, this text is resolved per call. Culture affects it only
        /// at the moment of the get.
        /// </summary>
        public static string TS_TXT_COMMON_SPECIAL_VALUES {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_SPECIAL_VALUES", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_START {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_START", resourceCulture);
            }
        }
        
        /// <summary>
        /// The STATISTIC_ labels, including the index variants, are texts only. Computing averages,
        /// maxima or their indices is outside this class.
        /// </summary>
        public static string TS_TXT_COMMON_STATISTIC_AVG {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_STATISTIC_AVG", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_STATISTIC_MAX {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_STATISTIC_MAX", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_STATISTIC_MAX_INDEX {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_STATISTIC_MAX_INDEX", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_STATISTIC_MIN {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_STATISTIC_MIN", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_STATISTIC_MIN_INDEX {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_STATISTIC_MIN_INDEX", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_STOP {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_STOP", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_TIME {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_TIME", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_TIME_SELECT {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_TIME_SELECT", resourceCulture);
            }
        }
        
        /// <summary>
        /// TRIGGER_IS_START and TRIGGER_IS_STOP are distinct from TRIGGER_START and TRIGGER_STOP
        /// below. The IS segment makes them separate keys.
        /// </summary>
        public static string TS_TXT_COMMON_TRIGGER_IS_START {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_TRIGGER_IS_START", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_TRIGGER_IS_STOP {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_TRIGGER_IS_STOP", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_TRIGGER_START {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_TRIGGER_START", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_TRIGGER_STOP {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_TRIGGER_STOP", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_UP {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_UP", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_UPPER_LIMIT {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_UPPER_LIMIT", resourceCulture);
            }
        }
        
        /// <summary>
        /// The VALUES_ labels, such as decimal places, resolution, unit and prefix, carry no
        /// numeric settings. Only display text is stored.
        /// </summary>
        public static string TS_TXT_COMMON_VALUES_DECIMAL_PLACES {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_VALUES_DECIMAL_PLACES", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_VALUES_LOWER {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_VALUES_LOWER", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_VALUES_RESOLUTION {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_VALUES_RESOLUTION", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_VALUES_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_VALUES_UNIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_VALUES_UNIT_PREFIX {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_VALUES_UNIT_PREFIX", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_VALUES_UPPER {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_VALUES_UPPER", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_VARIATION {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_VARIATION", resourceCulture);
            }
        }
        
        public static string TS_TXT_COMMON_WINDOW {
            get {
                return ResourceManager.GetString("TS_TXT_COMMON_WINDOW", resourceCulture);
            }
        }
        
        /// <summary>
        /// This text comes from the resource entry of the resolved culture, not from
        /// CultureInfo.NumberFormat. Changing Culture to a region without a matching satellite
        /// returns the neutral text, not that region's currency symbol.
        /// </summary>
        public static string TS_TXT_CURRENCY_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_CURRENCY_UNIT", resourceCulture);
            }
        }
        
        /// <summary>
        /// Filter texts are returned verbatim. If a caller hands one to a file dialog as a filter,
        /// the stored text must already be in the dialog's expected form in every culture, because
        /// nothing here builds or checks it.
        /// </summary>
        public static string TS_TXT_FILTER_TEXT_ALL {
            get {
                return ResourceManager.GetString("TS_TXT_FILTER_TEXT_ALL", resourceCulture);
            }
        }
        
        public static string TS_TXT_FILTER_TEXT_BMP {
            get {
                return ResourceManager.GetString("TS_TXT_FILTER_TEXT_BMP", resourceCulture);
            }
        }
        
        public static string TS_TXT_FILTER_TEXT_GIF {
            get {
                return ResourceManager.GetString("TS_TXT_FILTER_TEXT_GIF", resourceCulture);
            }
        }
        
        public static string TS_TXT_FILTER_TEXT_JPG {
            get {
                return ResourceManager.GetString("TS_TXT_FILTER_TEXT_JPG", resourceCulture);
            }
        }
        
        public static string TS_TXT_FILTER_TEXT_PNG {
            get {
                return ResourceManager.GetString("TS_TXT_FILTER_TEXT_PNG", resourceCulture);
            }
        }
        
        /// <summary>
        /// TS_TXT_FORMAT_ entries are returned raw. Any placeholder filling happens in callers, so
        /// a translator who drops or renumbers a placeholder breaks only the calls that format this
        /// text.
        /// </summary>
        public static string TS_TXT_FORMAT_BAR_DATA {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_BAR_DATA", resourceCulture);
            }
        }
        
        /// <summary>
        /// The literal spells CHANNNEL with three N characters, and the stored key must match it
        /// exactly for the lookup to succeed.
        /// </summary>
        public static string TS_TXT_FORMAT_CHANNNEL_SELECT {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_CHANNNEL_SELECT", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_CURSOR_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_CURSOR_VALUE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The DATA_AGGR element count, length, level, position and unit texts are five separate
        /// entries. None is derived from another.
        /// </summary>
        public static string TS_TXT_FORMAT_DATA_AGGR_ELEMENT_COUNT {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_DATA_AGGR_ELEMENT_COUNT", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_DATA_AGGR_ELEMENT_LENGTH {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_DATA_AGGR_ELEMENT_LENGTH", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_DATA_AGGR_LEVEL {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_DATA_AGGR_LEVEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_DATA_AGGR_POSITION {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_DATA_AGGR_POSITION", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_DATA_AGGR_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_DATA_AGGR_UNIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_DISPLAY_PERIOD {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_DISPLAY_PERIOD", resourceCulture);
            }
        }
        
        /// <summary>
        /// The event-related FORMAT keys each hold their own text. A caller that lays them out
        /// together reads each one separately.
        /// </summary>
        public static string TS_TXT_FORMAT_EVENT_ANALYSIS {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_ANALYSIS", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_CHANGE {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_CHANGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_CHANNEL {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_CHANNEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_COMMENT {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_COMMENT", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_FLUCTUATION {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_FLUCTUATION", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_KIND {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_KIND", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_LEVEL_MARGIN {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_LEVEL_MARGIN", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_LEVEL_SLOPE {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_LEVEL_SLOPE", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_MODEL {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_MODEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_TIME {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_TIME", resourceCulture);
            }
        }
        
        /// <summary>
        /// The IN_OUT, LOW and UP window texts are three independent keys, unrelated to the
        /// TS_DESC_TOOLTIP_EVENT_WINDOW tooltips.
        /// </summary>
        public static string TS_TXT_FORMAT_EVENT_WINDOW_IN_OUT {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_WINDOW_IN_OUT", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_WINDOW_LOW {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_WINDOW_LOW", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_EVENT_WINDOW_UP {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_EVENT_WINDOW_UP", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_MEASUREMENT_INTERVAL {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_MEASUREMENT_INTERVAL", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_MEASUREMENT_PERIOD {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_MEASUREMENT_PERIOD", resourceCulture);
            }
        }
        
        /// <summary>
        /// The version text is read from resources like any other string. No assembly or file
        /// version is looked up here.
        /// </summary>
        public static string TS_TXT_FORMAT_VERSION {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_VERSION", resourceCulture);
            }
        }
        
        public static string TS_TXT_FORMAT_WAVE_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_FORMAT_WAVE_TITLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// HARMADDTAB, HARMBAR, HARMFRAME, HARMGRAPH, HARMLIST and HARMVECTOR are separate key
        /// families. The class gives them no structure beyond their spelled-out names.
        /// </summary>
        public static string TS_TXT_HARMADDTAB_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMADDTAB_TITLE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMBAR_MEASVALUE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMBAR_MEASVALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMBAR_MENU_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_HARMBAR_MENU_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMBAR_ORDER {
            get {
                return ResourceManager.GetString("TS_TXT_HARMBAR_ORDER", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMBAR_ORDER_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_HARMBAR_ORDER_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMBAR_RESET {
            get {
                return ResourceManager.GetString("TS_TXT_HARMBAR_RESET", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMBAR_SCALE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMBAR_SCALE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMBAR_TABNAME {
            get {
                return ResourceManager.GetString("TS_TXT_HARMBAR_TABNAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMFRAME_BTN_ADDTAB {
            get {
                return ResourceManager.GetString("TS_TXT_HARMFRAME_BTN_ADDTAB", resourceCulture);
            }
        }
        
        /// <summary>
        /// This key contains PEEK, which differs from the PEAK_LEVEL and PEAKLEVEL keys further on.
        /// The three spellings are unrelated entries.
        /// </summary>
        public static string TS_TXT_HARMFRAME_BTN_PEEK_LEVEL {
            get {
                return ResourceManager.GetString("TS_TXT_HARMFRAME_BTN_PEEK_LEVEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMFRAME_BTN_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_HARMFRAME_BTN_SETTING", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMFRAME_BTN_UNDO {
            get {
                return ResourceManager.GetString("TS_TXT_HARMFRAME_BTN_UNDO", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMFRAME_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMFRAME_TITLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The HARMFRAME tooltip texts are distinct from the HARMFRAME button texts above. Each
        /// pair of button and tooltip needs both entries present.
        /// </summary>
        public static string TS_TXT_HARMFRAME_TOOLTIP_ADDTAB {
            get {
                return ResourceManager.GetString("TS_TXT_HARMFRAME_TOOLTIP_ADDTAB", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMFRAME_TOOLTIP_SCREENSHOT {
            get {
                return ResourceManager.GetString("TS_TXT_HARMFRAME_TOOLTIP_SCREENSHOT", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMFRAME_TOOLTIP_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_HARMFRAME_TOOLTIP_SETTING", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMFRAME_TOOLTIP_UNDO {
            get {
                return ResourceManager.GetString("TS_TXT_HARMFRAME_TOOLTIP_UNDO", resourceCulture);
            }
        }
        
        /// <summary>
        /// The HARMGRAPH_SET_BAR keys form one family of colour and range labels. Adding a label
        /// means adding both a resource entry and a property of this shape.
        /// </summary>
        public static string TS_TXT_HARMGRAPH_SET_BAR_COLOR_BTN_ALIGN_UPPER {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_COLOR_BTN_ALIGN_UPPER", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_BACKGROUND {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_BACKGROUND", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_BAR {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_BAR", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_BAR_FRAME {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_BAR_FRAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_CHECK_DISPLAY {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_CHECK_DISPLAY", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_OUTSIDE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_OUTSIDE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_SCALE_HORIZONTAL {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_SCALE_HORIZONTAL", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_SCALE_VERTICAL {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_COLOR_GRAPH_SCALE_VERTICAL", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_GROUP_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_GROUP_COLOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_GROUP_REFERENCE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_GROUP_REFERENCE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_GROUP_VERTICAL_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_GROUP_VERTICAL_RANGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_REF_CHECK_DISPLAY {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_REF_CHECK_DISPLAY", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_REF_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_REF_COLOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_REF_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_REF_VALUE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The CHECK_AUTO and UPPER_LIMIT labels only describe controls. The class stores no
        /// setting values.
        /// </summary>
        public static string TS_TXT_HARMGRAPH_SET_BAR_VERTICAL_CHECK_AUTO {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_VERTICAL_CHECK_AUTO", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BAR_VERTICAL_UPPER_LIMIT {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BAR_VERTICAL_UPPER_LIMIT", resourceCulture);
            }
        }
        
        /// <summary>
        /// The APPLY, CANCEL, INIT and OK texts here are separate from the
        /// TS_TXT_WAVE_GRAPHSET_BTN_ entries. Translating one family leaves the other as it was.
        /// </summary>
        public static string TS_TXT_HARMGRAPH_SET_BTN_APPLY {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BTN_APPLY", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BTN_CANCEL {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BTN_CANCEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BTN_INIT {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BTN_INIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_BTN_OK {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BTN_OK", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_COMMON {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_COMMON_AUXILIARY {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON_AUXILIARY", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_COMMON_CHECK_AUTO {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON_CHECK_AUTO", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_COMMON_DECIMAL {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON_DECIMAL", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_COMMON_GROUP_FND {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON_GROUP_FND", resourceCulture);
            }
        }
        
        /// <summary>
        /// The GROUP_LEVEL_I, _P and _U keys differ by one letter, and each is its own entry with
        /// no fallback between them.
        /// </summary>
        public static string TS_TXT_HARMGRAPH_SET_COMMON_GROUP_LEVEL_I {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON_GROUP_LEVEL_I", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_COMMON_GROUP_LEVEL_P {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON_GROUP_LEVEL_P", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_COMMON_GROUP_LEVEL_U {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON_GROUP_LEVEL_U", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_COMMON_GROUP_MEASVALUE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON_GROUP_MEASVALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_COMMON_GROUP_PHASE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_COMMON_GROUP_PHASE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_LOWER {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_LOWER", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_MIDDLE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_MIDDLE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER", resourceCulture);
            }
        }
        
        /// <summary>
        /// The four CHAR_SIZE options are four keys. The option order seen by users is set by
        /// whoever fills the list, not by this class.
        /// </summary>
        public static string TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_LARGE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_LARGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_MEDIUM {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_MEDIUM", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_SMALL {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_SMALL", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_STANDARD {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_CHAR_SIZE_STANDARD", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_CHECK_CURSOR_LINE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_CHECK_CURSOR_LINE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_CHECK_CURSOR_SWITCH {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_CHECK_CURSOR_SWITCH", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_CHECK_FIXED_ZERO {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_CHECK_FIXED_ZERO", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_CHECK_ZOOM_ALL {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_CHECK_ZOOM_ALL", resourceCulture);
            }
        }
        
        /// <summary>
        /// The CHAR_SIZE group texts for graph, list and vector are distinct entries next to the
        /// general CHAR_SIZE group key.
        /// </summary>
        public static string TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE_GRAPH {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE_GRAPH", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE_LIST {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE_LIST", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE_VECTOR {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_GROUP_CHAR_SIZE_VECTOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_GROUP_SCREEN_SIZE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_GROUP_SCREEN_SIZE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The screen height and width labels carry no dimensions. Sizes are managed outside this
        /// class.
        /// </summary>
        public static string TS_TXT_HARMGRAPH_SET_OTHER_SCREEN_SIZE_HEIGHT {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_SCREEN_SIZE_HEIGHT", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_OTHER_SCREEN_SIZE_WIDTH {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_OTHER_SCREEN_SIZE_WIDTH", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_TITLE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_UPPER {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_UPPER", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_VECTOR {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_VECTOR", resourceCulture);
            }
        }
        
        /// <summary>
        /// The HARMGRAPH_SET_VECTOR_COLOR_ labels name colour settings only. No Color values are
        /// stored or returned here.
        /// </summary>
        public static string TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_BK {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_BK", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_CIRCLE_LINE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_CIRCLE_LINE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_ORDER {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_ORDER", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_SCALE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_SCALE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_SELECT {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_SELECT", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_VECTOR {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_VECTOR_COLOR_VECTOR", resourceCulture);
            }
        }
        
        /// <summary>
        /// Button texts for the HARMLIST view are separate from its group and combo texts. Each is
        /// fetched on demand.
        /// </summary>
        public static string TS_TXT_HARMLIST_BTN_CSV {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_BTN_CSV", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_BTN_SCREENSHOT {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_BTN_SCREENSHOT", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_DISPNUM {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_DISPNUM", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_GROUP_CH {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_GROUP_CH", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_GROUP_ITEM {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_GROUP_ITEM", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_GROUP_MEASVALUE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_GROUP_MEASVALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_GROUP_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_GROUP_SETTING", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_ORDER_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_ORDER_SETTING", resourceCulture);
            }
        }
        
        /// <summary>
        /// The ALL, EVEN and ODD combo texts are three keys. Mapping a selected item back to a
        /// filter is done by callers.
        /// </summary>
        public static string TS_TXT_HARMLIST_ORDER_SETTING_COMBO_ALL {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_ORDER_SETTING_COMBO_ALL", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_ORDER_SETTING_COMBO_EVEN {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_ORDER_SETTING_COMBO_EVEN", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_ORDER_SETTING_COMBO_ODD {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_ORDER_SETTING_COMBO_ODD", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_TABNAME {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_TABNAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_THD {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_THD", resourceCulture);
            }
        }
        
        /// <summary>
        /// The LOWER, NONE and UPPER combo texts are independent entries that carry no numeric
        /// meaning here.
        /// </summary>
        public static string TS_TXT_HARMLIST_THD_COMBO_LOWER {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_THD_COMBO_LOWER", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_THD_COMBO_NONE {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_THD_COMBO_NONE", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMLIST_THD_COMBO_UPPER {
            get {
                return ResourceManager.GetString("TS_TXT_HARMLIST_THD_COMBO_UPPER", resourceCulture);
            }
        }
        
        public static string TS_TXT_HARMVECTOR_TABNAME {
            get {
                return ResourceManager.GetString("TS_TXT_HARMVECTOR_TABNAME", resourceCulture);
            }
        }
        
        /// <summary>
        /// The zoom ratio label is text only. Any ratio value is computed and formatted elsewhere.
        /// </summary>
        public static string TS_TXT_HARMVECTOR_ZOOM_RATIO {
            get {
                return ResourceManager.GetString("TS_TXT_HARMVECTOR_ZOOM_RATIO", resourceCulture);
            }
        }
        
        public static string TS_TXT_INFO_GRAPH_SETTING_INIT {
            get {
                return ResourceManager.GetString("TS_TXT_INFO_GRAPH_SETTING_INIT", resourceCulture);
            }
        }
        
        /// <summary>
        /// The TS_TXT_LABEL_ keys are plain labels. The ACTIVE_POWER and ACTIVE_POWER_SUM entries
        /// are separate and do not build on each other.
        /// </summary>
        public static string TS_TXT_LABEL_ACTIVE_POWER {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_ACTIVE_POWER", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_ACTIVE_POWER_SUM {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_ACTIVE_POWER_SUM", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_AMPERE {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_AMPERE", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_ANGLE {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_ANGLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The clipboard labels are read like any other string. This class never touches the
        /// clipboard itself.
        /// </summary>
        public static string TS_TXT_LABEL_CLIPBOARD_DATANAME {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_CLIPBOARD_DATANAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_CLIPBOARD_DATETIME_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_CLIPBOARD_DATETIME_RANGE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The CSV labels are returned in the resolved culture. Whether exported files use
        /// translated headers depends on when callers read these properties relative to Culture
        /// changes.
        /// </summary>
        public static string TS_TXT_LABEL_CSV_DATANAME {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_CSV_DATANAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_CSV_DATATIME {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_CSV_DATATIME", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_CSV_MEASURED_ITEM {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_CSV_MEASURED_ITEM", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_CSV_MEASURED_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_CSV_MEASURED_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_CT {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_CT", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_CURRENT_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_CURRENT_RANGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_DEGREE {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_DEGREE", resourceCulture);
            }
        }
        
        /// <summary>
        /// This label is separate from TS_TXT_CURRENCY_UNIT. No amount or unit is combined with it
        /// here.
        /// </summary>
        public static string TS_TXT_LABEL_ELECTRICITY_CHARGES {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_ELECTRICITY_CHARGES", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_FOLDER_NAME {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_FOLDER_NAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_ID_NUMBER {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_ID_NUMBER", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_MACHINE {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_MACHINE", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_MEASUREMENT_HZ {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_MEASUREMENT_HZ", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_MEASUREMENT_INTERVAL {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_MEASUREMENT_INTERVAL", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_MEASUREMENT_START {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_MEASUREMENT_START", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_MEASUREMENT_STOP {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_MEASUREMENT_STOP", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_PFQS_CALC {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_PFQS_CALC", resourceCulture);
            }
        }
        
        /// <summary>
        /// This key and TS_TXT_PULSE_UNIT further on are distinct entries, so their texts can
        /// differ between resource sets.
        /// </summary>
        public static string TS_TXT_LABEL_PULSE_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_PULSE_UNIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_SENSOR {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_SENSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_SERIAL_NUMBER {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_SERIAL_NUMBER", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_SETTING", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_SETTING_CONTENTS {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_SETTING_CONTENTS", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_SETTING_ITEM {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_SETTING_ITEM", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_SETTING_LIST_COPY {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_SETTING_LIST_COPY", resourceCulture);
            }
        }
        
        /// <summary>
        /// THD_CALC and THD_COLUMN are separate keys, unrelated to the HARMLIST THD combo entries.
        /// </summary>
        public static string TS_TXT_LABEL_THD_CALC {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_THD_CALC", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_THD_COLUMN {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_THD_COLUMN", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_USENSOR {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_USENSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_VOLTAGE {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_VOLTAGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_VOLTAGE_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_VOLTAGE_RANGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_VT {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_VT", resourceCulture);
            }
        }
        
        public static string TS_TXT_LABEL_WIRING {
            get {
                return ResourceManager.GetString("TS_TXT_LABEL_WIRING", resourceCulture);
            }
        }
        
        /// <summary>
        /// The LINESET colour and title texts are two keys. No line settings are held here.
        /// </summary>
        public static string TS_TXT_LINESET_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_LINESET_COLOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_LINESET_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_LINESET_TITLE", resourceCulture);
            }
        }
        
        public static string TS_TXT_LOGGING_STOP_INSTRUMENTS {
            get {
                return ResourceManager.GetString("TS_TXT_LOGGING_STOP_INSTRUMENTS", resourceCulture);
            }
        }
        
        /// <summary>
        /// The LEVEL, PERCENT and PHASE texts are three separate entries.
        /// </summary>
        public static string TS_TXT_MEASURED_VALUE_LEVEL {
            get {
                return ResourceManager.GetString("TS_TXT_MEASURED_VALUE_LEVEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_MEASURED_VALUE_PERCENT {
            get {
                return ResourceManager.GetString("TS_TXT_MEASURED_VALUE_PERCENT", resourceCulture);
            }
        }
        
        public static string TS_TXT_MEASURED_VALUE_PHASE {
            get {
                return ResourceManager.GetString("TS_TXT_MEASURED_VALUE_PHASE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The PEAK_LEVEL_ keys, with an underscore after PEAK, and the PEAKLEVEL_ keys below, with
        /// no underscore, are two distinct families. A literal has to use the spelling its entry
        /// uses.
        /// </summary>
        public static string TS_TXT_PEAK_LEVEL_COMMENT {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_COMMENT", resourceCulture);
            }
        }
        
        public static string TS_TXT_PEAK_LEVEL_DISPLAY_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_DISPLAY_RANGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_PEAK_LEVEL_PREV_RESULT {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_PREV_RESULT", resourceCulture);
            }
        }
        
        public static string TS_TXT_PEAK_LEVEL_RANGE_ALL {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_RANGE_ALL", resourceCulture);
            }
        }
        
        public static string TS_TXT_PEAK_LEVEL_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_TITLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The PEAKLEVEL_ button texts are separate from the PEAK_LEVEL_ texts above, even where
        /// their wording might overlap.
        /// </summary>
        public static string TS_TXT_PEAKLEVEL_BTN_CLOSE {
            get {
                return ResourceManager.GetString("TS_TXT_PEAKLEVEL_BTN_CLOSE", resourceCulture);
            }
        }
        
        public static string TS_TXT_PEAKLEVEL_BTN_LISTCOPY {
            get {
                return ResourceManager.GetString("TS_TXT_PEAKLEVEL_BTN_LISTCOPY", resourceCulture);
            }
        }
        
        public static string TS_TXT_PEAKLEVEL_DATANAME {
            get {
                return ResourceManager.GetString("TS_TXT_PEAKLEVEL_DATANAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_PEAKLEVEL_EVENTTIME {
            get {
                return ResourceManager.GetString("TS_TXT_PEAKLEVEL_EVENTTIME", resourceCulture);
            }
        }
        
        public static string TS_TXT_PEAKLEVEL_PERIOD {
            get {
                return ResourceManager.GetString("TS_TXT_PEAKLEVEL_PERIOD", resourceCulture);
            }
        }
        
        public static string TS_TXT_PEAKLEVEL_TITLE_NAME {
            get {
                return ResourceManager.GetString("TS_TXT_PEAKLEVEL_TITLE_NAME", resourceCulture);
            }
        }
        
        /// <summary>
        /// POWER_UNIT and the PULSE unit texts are looked up independently, and no conversion
        /// between units is performed here.
        /// </summary>
        public static string TS_TXT_POWER_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_POWER_UNIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_PULSE_AUXILIARY_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_PULSE_AUXILIARY_UNIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_PULSE_SCALE {
            get {
                return ResourceManager.GetString("TS_TXT_PULSE_SCALE", resourceCulture);
            }
        }
        
        public static string TS_TXT_PULSE_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_PULSE_UNIT", resourceCulture);
            }
        }
        
        /// <summary>
        /// SWITCH_OFF and SWITCH_ON are two keys. Which one to show is decided by callers.
        /// </summary>
        public static string TS_TXT_SWITCH_OFF {
            get {
                return ResourceManager.GetString("TS_TXT_SWITCH_OFF", resourceCulture);
            }
        }
        
        public static string TS_TXT_SWITCH_ON {
            get {
                return ResourceManager.GetString("TS_TXT_SWITCH_ON", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_AXIS_Y {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_AXIS_Y", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_CHANNEL {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_CHANNEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_CHANNEL_AXIS_INFORMATION {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_CHANNEL_AXIS_INFORMATION", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_CHANNEL_INFORMATION {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_CHANNEL_INFORMATION", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_CONF {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_CONF", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_EDIT_ANALYSIS_EVENT {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_EDIT_ANALYSIS_EVENT", resourceCulture);
            }
        }
        
        /// <summary>
        /// The ERR, INFO and WARN titles are strings only. Showing a message box, and with what
        /// icon, is up to callers.
        /// </summary>
        public static string TS_TXT_TITLE_ERR {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_ERR", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_INFO {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_INFO", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_LOGGING {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_LOGGING", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_LOGGING_VIEWER {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_LOGGING_VIEWER", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_REPORT_SELECT_LOGO {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_REPORT_SELECT_LOGO", resourceCulture);
            }
        }
        
        /// <summary>
        /// The ABS, REL and SEC time titles are separate entries. No time values are formatted
        /// here.
        /// </summary>
        public static string TS_TXT_TITLE_TIME_ABS {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_TIME_ABS", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_TIME_REL {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_TIME_REL", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_TIME_SEC {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_TIME_SEC", resourceCulture);
            }
        }
        
        public static string TS_TXT_TITLE_WARN {
            get {
                return ResourceManager.GetString("TS_TXT_TITLE_WARN", resourceCulture);
            }
        }
        
        /// <summary>
        /// Each unit prefix text is its own entry. This class performs no numeric scaling, so
        /// pairing a prefix with a scaled value is the caller's job.
        /// </summary>
        public static string TS_TXT_UNIT_GIGA {
            get {
                return ResourceManager.GetString("TS_TXT_UNIT_GIGA", resourceCulture);
            }
        }
        
        public static string TS_TXT_UNIT_KILO {
            get {
                return ResourceManager.GetString("TS_TXT_UNIT_KILO", resourceCulture);
            }
        }
        
        public static string TS_TXT_UNIT_MEGA {
            get {
                return ResourceManager.GetString("TS_TXT_UNIT_MEGA", resourceCulture);
            }
        }
        
        public static string TS_TXT_UNIT_MICRO {
            get {
                return ResourceManager.GetString("TS_TXT_UNIT_MICRO", resourceCulture);
            }
        }
        
        public static string TS_TXT_UNIT_MILLI {
            get {
                return ResourceManager.GetString("TS_TXT_UNIT_MILLI", resourceCulture);
            }
        }
        
        public static string TS_TXT_UNIT_NANO {
            get {
                return ResourceManager.GetString("TS_TXT_UNIT_NANO", resourceCulture);
            }
        }
        
        public static string TS_TXT_UNIT_NONE {
            get {
                return ResourceManager.GetString("TS_TXT_UNIT_NONE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The WAVE axis titles for current and voltage are distinct from TS_TXT_LABEL_AMPERE and
        /// TS_TXT_LABEL_VOLTAGE. Both pairs must be kept in step by hand if their texts should
        /// match.
        /// </summary>
        public static string TS_TXT_WAVE_AXIS_TITLE_CURRENT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_AXIS_TITLE_CURRENT", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_AXIS_TITLE_VOLTAGE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_AXIS_TITLE_VOLTAGE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The WAVE button texts cover cursor value, move cursor and setting, and each is a
        /// standalone key.
        /// </summary>
        public static string TS_TXT_WAVE_BTN_CURSORVALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_BTN_CURSORVALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_BTN_MOVECURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_BTN_MOVECURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_BTN_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_BTN_SETTING", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CHECK_AB_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CHECK_AB_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CHECK_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CHECK_CURSOR", resourceCulture);
            }
        }
        
        /// <summary>
        /// The CURSORMOVE combo texts are separate entries. The order in which they appear in a
        /// list is fixed by the code that adds them, not by this class.
        /// </summary>
        public static string TS_TXT_WAVE_COMBO_CURSORMOVE_LOCAL_MAX {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_COMBO_CURSORMOVE_LOCAL_MAX", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_COMBO_CURSORMOVE_LOCAL_MIN {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_COMBO_CURSORMOVE_LOCAL_MIN", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_COMBO_CURSORMOVE_MAX {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_COMBO_CURSORMOVE_MAX", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_COMBO_CURSORMOVE_MIN {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_COMBO_CURSORMOVE_MIN", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_COMBO_CURSORMOVE_NONE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_COMBO_CURSORMOVE_NONE", resourceCulture);
            }
        }
        
        /// <summary>
        /// ZEROCROSS_AFTER and ZEROCROSS_BEFORE differ only in their final word. Exact-key lookup
        /// keeps them apart.
        /// </summary>
        public static string TS_TXT_WAVE_COMBO_CURSORMOVE_ZEROCROSS_AFTER {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_COMBO_CURSORMOVE_ZEROCROSS_AFTER", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_COMBO_CURSORMOVE_ZEROCROSS_BEFORE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_COMBO_CURSORMOVE_ZEROCROSS_BEFORE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The CSVOUTPUT range options for AB cursor, all and display period, and the output
        /// button, are individual keys with no shared base text.
        /// </summary>
        public static string TS_TXT_WAVE_CSVOUTPUT_COMBO_BTN_OUTPUT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CSVOUTPUT_COMBO_BTN_OUTPUT", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_AB_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_AB_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_ALL {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_ALL", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_DISP_PERIOD {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_DISP_PERIOD", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CSVOUTPUT_OUTPUT_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CSVOUTPUT_OUTPUT_RANGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CSVOUTPUT_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CSVOUTPUT_TITLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The CURSORVAL column texts and the DISPITEM_SET texts below are separate families, so
        /// renaming a column in one does not rename it in the other.
        /// </summary>
        public static string TS_TXT_WAVE_CURSORVAL_A_CURSOR_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_A_CURSOR_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_AB_CURSOR_DIFF_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_AB_CURSOR_DIFF_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_B_CURSOR_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_B_CURSOR_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_CURSOR_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_CURSOR_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DATA_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DATA_RANGE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The DISPITEM_SET entries label display-item choices only. Which items are shown is
        /// stored elsewhere.
        /// </summary>
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_A_CURSOR_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_A_CURSOR_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_AB_CURSOR_DIFF_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_AB_CURSOR_DIFF_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_B_CURSOR_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_B_CURSOR_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_CURSOR_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_CURSOR_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_DATA_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_DATA_RANGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_GRAPHLINE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_GRAPHLINE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_GROUP_DISPITEM {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_GROUP_DISPITEM", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_ITEMNAME {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_ITEMNAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MAX_POS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MAX_POS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MAX_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MAX_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MIN_POS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MIN_POS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MIN_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MIN_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_TITLE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_UNIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_ITEMNAME {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_ITEMNAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MAX_POS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MAX_POS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MAX_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MAX_VALUE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The CURSORVAL menu texts are fetched when read. A menu built once keeps its earlier
        /// language after Culture changes until the texts are read again.
        /// </summary>
        public static string TS_TXT_WAVE_CURSORVAL_MENU_AUTO_ADJUST {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MENU_AUTO_ADJUST", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MENU_AUTO_ADJUST_DISP {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MENU_AUTO_ADJUST_DISP", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MENU_DISP_ITEM {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MENU_DISP_ITEM", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MENU_LIST_COPY {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MENU_LIST_COPY", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MENU_SCREEN_COPY {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MENU_SCREEN_COPY", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MENU_SEPARATE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MENU_SEPARATE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MENU_SWAP_AB_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MENU_SWAP_AB_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MIN_POS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MIN_POS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_MIN_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_MIN_VALUE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVAL_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVAL_UNIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_CURSORVALUE_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_CURSORVALUE_TITLE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_DISPLAY_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_DISPLAY_TITLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The GRAPHSET button texts are independent from the HARMGRAPH_SET_BTN_ entries, even
        /// where both sets hold similar captions.
        /// </summary>
        public static string TS_TXT_WAVE_GRAPHSET_BTN_CANCEL {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_BTN_CANCEL", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_BTN_INITIALIZE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_BTN_INITIALIZE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_BTN_LINE_CHANGE_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_BTN_LINE_CHANGE_COLOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_BTN_MARKER_CHANGE_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_BTN_MARKER_CHANGE_COLOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_BTN_OK {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_BTN_OK", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_BTN_UPDATE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_BTN_UPDATE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The display-example text is read like any other label. No preview is drawn here.
        /// </summary>
        public static string TS_TXT_WAVE_GRAPHSET_DISP_EXAMPLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_DISP_EXAMPLE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_GROUP_GRAPH {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_GROUP_GRAPH", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_GROUP_MARKER {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_GROUP_MARKER", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LINE_STYLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LINE_STYLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The literal contains WITDH, and the stored resource name has to match that spelling
        /// exactly. The same applies to the other WITDH keys further on.
        /// </summary>
        public static string TS_TXT_WAVE_GRAPHSET_LINE_WITDH {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LINE_WITDH", resourceCulture);
            }
        }
        
        /// <summary>
        /// Each marker-shape text is its own key. The list order seen by users depends on the code
        /// that fills it.
        /// </summary>
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_ASTERISK {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_ASTERISK", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_CIRCLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_CIRCLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The literal contains CLOSS. Lookup succeeds only while the stored entry uses the same
        /// letters.
        /// </summary>
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_CLOSS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_CLOSS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_DIAMOND {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_DIAMOND", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_INVERTED_TRIANGLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_INVERTED_TRIANGLE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_MINUS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_MINUS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_NONE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_NONE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_PLUS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_PLUS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_SQUARE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_SQUARE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_STAR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_STAR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_LIST_MARKER_TRIANGLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_LIST_MARKER_TRIANGLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// MARKER_SIZE and MARKER_TYPE are labels only, and no marker values are stored here.
        /// </summary>
        public static string TS_TXT_WAVE_GRAPHSET_MARKER_SIZE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_MARKER_SIZE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_MARKER_TYPE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_MARKER_TYPE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_SAME_GRAPH_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_SAME_GRAPH_COLOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GRAPHSET_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GRAPHSET_TITLE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The left and right axis group texts are separate entries from the LEFT_AXIS and
        /// RIGHT_AXIS tab texts further on.
        /// </summary>
        public static string TS_TXT_WAVE_GROUP_AXIS_LEFT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GROUP_AXIS_LEFT", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_GROUP_AXIS_RIGHT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_GROUP_AXIS_RIGHT", resourceCulture);
            }
        }
        
        /// <summary>
        /// The three radio texts are separate keys. Mutual exclusion between the radio buttons is
        /// handled by the controls, not here.
        /// </summary>
        public static string TS_TXT_WAVE_RADIO_A_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_RADIO_A_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_RADIO_B_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_RADIO_B_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_RADIO_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_RADIO_CURSOR", resourceCulture);
            }
        }
        
        /// <summary>
        /// The WAVE_SET_AXIS_ keys label axis settings. None of them holds a range or a default
        /// value.
        /// </summary>
        public static string TS_TXT_WAVE_SET_AXIS_AUTO {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_AUTO", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_AUXILIARY_UNIT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_AUXILIARY_UNIT", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_DECIMAL_PLACES {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_DECIMAL_PLACES", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_DISPLAY {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_DISPLAY", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_GROUP_GRID {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_GROUP_GRID", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_GROUP_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_GROUP_RANGE", resourceCulture);
            }
        }
        
        /// <summary>
        /// REF1_LINE and REF2_LINE differ by one digit, and each is an independent entry.
        /// </summary>
        public static string TS_TXT_WAVE_SET_AXIS_GROUP_REF1_LINE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_GROUP_REF1_LINE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_GROUP_REF2_LINE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_GROUP_REF2_LINE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_GROUP_SCALE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_GROUP_SCALE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_GROUP_SCALE_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_GROUP_SCALE_COLOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_GROUP_VALUE_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_GROUP_VALUE_SETTING", resourceCulture);
            }
        }
        
        /// <summary>
        /// The RANGE_MAX and RANGE_MIN labels impose no ordering. Checks for reversed ranges are
        /// made elsewhere, with their own message keys.
        /// </summary>
        public static string TS_TXT_WAVE_SET_AXIS_RANGE_MAX {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_RANGE_MAX", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_RANGE_MIN {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_RANGE_MIN", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_SAME_GRID_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_SAME_GRID_COLOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_AXIS_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_AXIS_VALUE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The WAVE_SET_COMMON_ colour texts name settings only. No colours are read or applied
        /// here.
        /// </summary>
        public static string TS_TXT_WAVE_SET_COMMON_COLOR_BACKGROUND {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_COLOR_BACKGROUND", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_COLOR_GROUP_BACKGROUND {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_COLOR_GROUP_BACKGROUND", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_COLOR_X_AXIS_SCALE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_COLOR_X_AXIS_SCALE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The literal describes a display option in its own words, and this class attaches no
        /// behaviour to it.
        /// </summary>
        public static string TS_TXT_WAVE_SET_COMMON_CURSOR_AB_CHAR_WHITE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_CURSOR_AB_CHAR_WHITE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_CURSOR_DISP_AB_CURSOR_LINE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_CURSOR_DISP_AB_CURSOR_LINE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_CURSOR_DISP_CURSOR_LINE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_CURSOR_DISP_CURSOR_LINE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_CURSOR_HIGHLIGHT_SELECTED {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_CURSOR_HIGHLIGHT_SELECTED", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_DISP_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_DISP_RANGE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_GRAPHFRAME_FRAME_COLOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_GRAPHFRAME_FRAME_COLOR", resourceCulture);
            }
        }
        
        /// <summary>
        /// FRAME_WITDH here and CURSOR_WITDH below share the WITDH spelling, and both entries must
        /// carry it for their lookups to succeed.
        /// </summary>
        public static string TS_TXT_WAVE_SET_COMMON_GRAPHFRAME_FRAME_WITDH {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_GRAPHFRAME_FRAME_WITDH", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_GROUP_COLOR_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_GROUP_COLOR_SETTING", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_GROUP_CURSOR {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_GROUP_CURSOR", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_GROUP_CURSOR_WITDH {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_GROUP_CURSOR_WITDH", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_GROUP_GRAPHFRAME {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_GROUP_GRAPHFRAME", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_GROUP_X_AXIS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_GROUP_X_AXIS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_NOT_DISP_SCALE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_NOT_DISP_SCALE", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_COMMON_POINT_NUM {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_POINT_NUM", resourceCulture);
            }
        }
        
        /// <summary>
        /// This key is used exactly as written, and its text is returned unchanged for whichever
        /// culture resolves.
        /// </summary>
        public static string TS_TXT_WAVE_SET_COMMON_TILDE_2BYTE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_COMMON_TILDE_2BYTE", resourceCulture);
            }
        }
        
        /// <summary>
        /// The COMMON, LEFT_AXIS and RIGHT_AXIS tab texts are three keys read separately, so the
        /// tab captions depend on Culture at the time each is read.
        /// </summary>
        public static string TS_TXT_WAVE_SET_TAB_COMMON {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_TAB_COMMON", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_TAB_LEFT_AXIS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_TAB_LEFT_AXIS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_TAB_RIGHT_AXIS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_TAB_RIGHT_AXIS", resourceCulture);
            }
        }
        
        public static string TS_TXT_WAVE_SET_TITLE_NAME {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_SET_TITLE_NAME", resourceCulture);
            }
        }

        /// <summary>
        /// The WAVE tooltip texts are a separate family from the TS_DESC_TOOLTIP_ entries. Similar
        /// wording in both does not make them share an entry.
        /// </summary>
        public static string TS_TXT_WAVE_TOOLTIP_CH_SELECT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CH_SELECT", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_CHECK_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CHECK_SETTING", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_CSVEXPORT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CSVEXPORT", resourceCulture);
            }
        }

        /// <summary>
        /// The cursor tooltips for A, B, AB display, default and display are individual keys. A
        /// missing one returns null without affecting the others.
        /// </summary>
        public static string TS_TXT_WAVE_TOOLTIP_CURSOR_A {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CURSOR_A", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_CURSOR_AB_DISPLAY {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CURSOR_AB_DISPLAY", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_CURSOR_B {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CURSOR_B", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_CURSOR_DEFAULT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CURSOR_DEFAULT", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_CURSOR_DISPLAY {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CURSOR_DISPLAY", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_CURSORCTRL {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CURSORCTRL", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_CURSORVALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_CURSORVALUE", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_ITEM_SETTING {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_ITEM_SETTING", resourceCulture);
            }
        }

        /// <summary>
        /// The MOVE_ tooltip texts for left, next, previous, right and select are five keys.
        /// Navigation itself is not implemented here.
        /// </summary>
        public static string TS_TXT_WAVE_TOOLTIP_MOVE_LEFT_POSITION {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_MOVE_LEFT_POSITION", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_MOVE_NEXT_POSITION {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_MOVE_NEXT_POSITION", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_MOVE_PREV_POSITION {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_MOVE_PREV_POSITION", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_MOVE_RIGHT_POSITION {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_MOVE_RIGHT_POSITION", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_MOVE_SELECT_POSITION {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_MOVE_SELECT_POSITION", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_SCREENSHOT {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_SCREENSHOT", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_SELECT_CURSOR_POSITION {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_SELECT_CURSOR_POSITION", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_TOOLTIP_SETTINGS {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_TOOLTIP_SETTINGS", resourceCulture);
            }
        }

        /// <summary>
        /// The literal uses the spelling DEVIDE, and the stored entry must use the same letters.
        /// </summary>
        public static string TS_TXT_WAVE_WARN_DEVIDE_MAX_OVER {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_WARN_DEVIDE_MAX_OVER", resourceCulture);
            }
        }

        /// <summary>
        /// DISPLAY_MIN_MAX_REVERSE and MINIMUM_MAXIMUM_REVERSE are distinct keys. Each warning
        /// needs its own entry in every resource set that should show it.
        /// </summary>
        public static string TS_TXT_WAVE_WARN_DISPLAY_MIN_MAX_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_WARN_DISPLAY_MIN_MAX_RANGE", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_WARN_DISPLAY_MIN_MAX_REVERSE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_WARN_DISPLAY_MIN_MAX_REVERSE", resourceCulture);
            }
        }

        /// <summary>
        /// The invalid-value and negative-value warnings are plain texts. Validation happens in
        /// callers, which pick the matching message.
        /// </summary>
        public static string TS_TXT_WAVE_WARN_INVALID_NEGATIVE_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_WARN_INVALID_NEGATIVE_VALUE", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_WARN_INVALID_VALUE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_WARN_INVALID_VALUE", resourceCulture);
            }
        }

        public static string TS_TXT_WAVE_WARN_MINIMUM_MAXIMUM_REVERSE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_WARN_MINIMUM_MAXIMUM_REVERSE", resourceCulture);
            }
        }

        /// <summary>
        /// These keys start with TSI_ rather than TS_. The prefix is part of the literal, so these
        /// entries live beside the TS_ ones under different names.
        /// </summary>
        public static string TSI_TXT_COMMON_CALCULATED_CHANNEL_DEFAULT_NAME {
            get {
                return ResourceManager.GetString("TSI_TXT_COMMON_CALCULATED_CHANNEL_DEFAULT_NAME", resourceCulture);
            }
        }

        /// <summary>
        /// The literal spells CANNEL, and it must stay identical to the stored resource name for
        /// the lookup to work.
        /// </summary>
        public static string TSI_TXT_COMMON_INTER_CANNEL_CALCULATION {
            get {
                return ResourceManager.GetString("TSI_TXT_COMMON_INTER_CANNEL_CALCULATION", resourceCulture);
            }
        }

        /// <summary>
        /// The image properties resume here because members are ordered by key without regard to
        /// case, which places the TSI_ strings before WAVE_. They follow the same
        /// GetObject-and-cast pattern as the images earlier in the class.
        /// </summary>
        public static System.Drawing.Bitmap WAVE_PICTURE_OUTPUT {
            get {
                object obj = ResourceManager.GetObject("WAVE_PICTURE_OUTPUT", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// WAVE_POSITIONING is read as a Bitmap, while WAVE_POSITIONING_ICON below is read as an
        /// Icon. The names overlap, but they are different keys holding different types.
        /// </summary>
        public static System.Drawing.Bitmap WAVE_POSITIONING {
            get {
                object obj = ResourceManager.GetObject("WAVE_POSITIONING", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Icon WAVE_POSITIONING_ICON {
            get {
                object obj = ResourceManager.GetObject("WAVE_POSITIONING_ICON", resourceCulture);
                // This entry must be stored as an icon for the cast to succeed. A bitmap stored
                // under this key would throw InvalidCastException.
                return ((System.Drawing.Icon)(obj));
            }
        }

        /// <summary>
        /// The WINDOW_1 to WINDOW_8 images each have their own key. Choosing one by number requires
        /// the caller to map the number to the matching property, since no indexed lookup exists
        /// here.
        /// </summary>
        public static System.Drawing.Bitmap WINDOW_1 {
            get {
                object obj = ResourceManager.GetObject("WINDOW_1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap WINDOW_2 {
            get {
                object obj = ResourceManager.GetObject("WINDOW_2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap WINDOW_3 {
            get {
                object obj = ResourceManager.GetObject("WINDOW_3", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap WINDOW_4 {
            get {
                object obj = ResourceManager.GetObject("WINDOW_4", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap WINDOW_5 {
            get {
                object obj = ResourceManager.GetObject("WINDOW_5", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap WINDOW_6 {
            get {
                object obj = ResourceManager.GetObject("WINDOW_6", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap WINDOW_7 {
            get {
                object obj = ResourceManager.GetObject("WINDOW_7", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap WINDOW_8 {
            get {
                object obj = ResourceManager.GetObject("WINDOW_8", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// The X_AXIS_SETTING and Y_AXIS_SETTING images are independent entries that sit beside the
        /// matching tooltip strings under different keys.
        /// </summary>
        public static System.Drawing.Bitmap X_AXIS_SETTING {
            get {
                object obj = ResourceManager.GetObject("X_AXIS_SETTING", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap Y_AXIS_SETTING {
            get {
                object obj = ResourceManager.GetObject("Y_AXIS_SETTING", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// The underscore in ZoomA_B is part of the key. The property repeats it so that the name
        /// and the key stay identical.
        /// </summary>
        public static System.Drawing.Bitmap ZoomA_B {
            get {
                object obj = ResourceManager.GetObject("ZoomA_B", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap ZoomDown {
            get {
                object obj = ResourceManager.GetObject("ZoomDown", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        public static System.Drawing.Bitmap ZoomReset {
            get {
                object obj = ResourceManager.GetObject("ZoomReset", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// ZoomUP and ZoomDown differ in casing, and because lookup is case-sensitive each literal
        /// must keep its own casing.
        /// </summary>
        public static System.Drawing.Bitmap ZoomUP {
            get {
                object obj = ResourceManager.GetObject("ZoomUP", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        /// <summary>
        /// ZoomVerticalReset and ZoomReset are separate images. Neither falls back to the other
        /// when its entry is missing.
        /// </summary>
        public static System.Drawing.Bitmap ZoomVerticalReset {
            get {
                object obj = ResourceManager.GetObject("ZoomVerticalReset", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
