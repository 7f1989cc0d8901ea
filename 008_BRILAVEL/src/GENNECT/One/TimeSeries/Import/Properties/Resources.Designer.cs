namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Properties {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if ((resourceMan == null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BRILAVEL.GENNECT.One.TimeSeries.Import.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static System.Drawing.Bitmap BLANK_TREE_16 {
            get {
                object obj = ResourceManager.GetObject("BLANK_TREE_16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CHANNEL_HARM_TREE_16 {
            get {
                object obj = ResourceManager.GetObject("CHANNEL_HARM_TREE_16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CHANNEL_TREE_16 {
            get {
                object obj = ResourceManager.GetObject("CHANNEL_TREE_16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap FILE_TREE_16 {
            get {
                object obj = ResourceManager.GetObject("FILE_TREE_16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap GENNECT_ONE_TREE_16 {
            get {
                object obj = ResourceManager.GetObject("GENNECT_ONE_TREE_16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap HARMGROUP_TREE_16 {
            get {
                object obj = ResourceManager.GetObject("HARMGROUP_TREE_16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap INSTRUMENT_TREE_16 {
            get {
                object obj = ResourceManager.GetObject("INSTRUMENT_TREE_16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap REPOSITORY_TREE_16 {
            get {
                object obj = ResourceManager.GetObject("REPOSITORY_TREE_16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap SHOW_CHECKED_OFF {
            get {
                object obj = ResourceManager.GetObject("SHOW_CHECKED_OFF", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap SHOW_CHECKED_ON {
            get {
                object obj = ResourceManager.GetObject("SHOW_CHECKED_ON", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static string TSI_COMMON_DUMMY {
            get {
                return ResourceManager.GetString("TSI_COMMON_DUMMY", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_COMMON_MEASUREMENT_ITEMS_CHANNEL_DATA_ZERO {
            get {
                return ResourceManager.GetString("TSI_MSG_COMMON_MEASUREMENT_ITEMS_CHANNEL_DATA_ZERO", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_COMMON_MEASUREMENT_ITEMS_NOT_SELECTED {
            get {
                return ResourceManager.GetString("TSI_MSG_COMMON_MEASUREMENT_ITEMS_NOT_SELECTED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_COMMON_OPERATION_CANCELED {
            get {
                return ResourceManager.GetString("TSI_MSG_COMMON_OPERATION_CANCELED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_AGGREGATE_COMPLETED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_AGGREGATE_COMPLETED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_AGGREGATE_STARTED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_AGGREGATE_STARTED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_ANALYZE_COMPLETED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_ANALYZE_COMPLETED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_ANALYZE_STARTED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_ANALYZE_STARTED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_ANALYZING_CONTINUITY {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_ANALYZING_CONTINUITY", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_ANALYZING_FILES {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_ANALYZING_FILES", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_CANCELED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_CANCELED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_COMPLETED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_COMPLETED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_CREATE_DATA_COMPLETED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_CREATE_DATA_COMPLETED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_CREATE_DATA_STARTED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_CREATE_DATA_STARTED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_CREATING_FILTERS {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_CREATING_FILTERS", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_LOAD_FILE_COMPLETED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_LOAD_FILE_COMPLETED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_TS_CANCEL_CONFIRM {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_TS_CANCEL_CONFIRM", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_IMPORT_TS_COMPLETED {
            get {
                return ResourceManager.GetString("TSI_MSG_IMPORT_TS_COMPLETED", resourceCulture);
            }
        }
        
        internal static string TSI_MSG_INFO_CHANNEL_OVER {
            get {
                return ResourceManager.GetString("TSI_MSG_INFO_CHANNEL_OVER", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_AVG {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_AVG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_DPF {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_DPF", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_ECOST {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_ECOST", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_FREQ {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_FREQ", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_I_DEG {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_I_DEG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_I_FND {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_I_FND", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_I_LV {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_I_LV", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_I_PER {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_I_PER", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_I_PHASE {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_I_PHASE", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_I_PK {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_I_PK", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_I_RMS {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_I_RMS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_I_THD {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_I_THD", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_MAX {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_MAX", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_MIN {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_MIN", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_ORDER {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_ORDER", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_P {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_P", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_P_LV {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_P_LV", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_P_PER {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_P_PER", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_P_PHASE {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_P_PHASE", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_PF {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_PF", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_PF_DEM {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_PF_DEM", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_PULSE {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_PULSE", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_Q {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_Q", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_S {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_S", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_U_DEG {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_U_DEG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_U_FND {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_U_FND", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_U_LV {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_U_LV", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_U_PER {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_U_PER", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_U_PHASE {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_U_PHASE", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_U_PK {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_U_PK", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_U_RMS {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_U_RMS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_U_THD {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_U_THD", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD {
            get {
                return ResourceManager.GetString("TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COMMON_DESELECT_ALL {
            get {
                return ResourceManager.GetString("TSI_TXT_COMMON_DESELECT_ALL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COMMON_SELECT_ALL {
            get {
                return ResourceManager.GetString("TSI_TXT_COMMON_SELECT_ALL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COMMON_SELECTED_COUNT_0 {
            get {
                return ResourceManager.GetString("TSI_TXT_COMMON_SELECTED_COUNT_0", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COMMON_SELECTED_COUNT_1 {
            get {
                return ResourceManager.GetString("TSI_TXT_COMMON_SELECTED_COUNT_1", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_COMMON_KEY_INTERVALSEC {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_COMMON_KEY_INTERVALSEC", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_COMMON_KEY_MANUFACTURER {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_COMMON_KEY_MANUFACTURER", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_COMMON_KEY_MODEL {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_COMMON_KEY_MODEL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_COMMON_KEY_SERIAL {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_COMMON_KEY_SERIAL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_COMMON_KEY_START {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_COMMON_KEY_START", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_COMMON_KEY_STOP {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_COMMON_KEY_STOP", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_COMMON_KEY_VERSION {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_COMMON_KEY_VERSION", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_PWL_KEY_CT_CH1 {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_PWL_KEY_CT_CH1", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_PWL_KEY_CT_CH2 {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_PWL_KEY_CT_CH2", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_PWL_KEY_CT_CH3 {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_PWL_KEY_CT_CH3", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_PWL_KEY_CURRENT_RNG_CH1 {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_PWL_KEY_CURRENT_RNG_CH1", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_PWL_KEY_CURRENT_RNG_CH2 {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_PWL_KEY_CURRENT_RNG_CH2", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_PWL_KEY_CURRENT_RNG_CH3 {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_PWL_KEY_CURRENT_RNG_CH3", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_PWL_KEY_STORING_SETTING {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_PWL_KEY_STORING_SETTING", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_PWL_KEY_VT {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_PWL_KEY_VT", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_FILE_INFO_PWL_KEY_WIRING {
            get {
                return ResourceManager.GetString("TSI_TXT_FILE_INFO_PWL_KEY_WIRING", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_MENU_CHECK_SELECTED {
            get {
                return ResourceManager.GetString("TSI_TXT_MENU_CHECK_SELECTED", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_MENU_UNCECK_SELECTED {
            get {
                return ResourceManager.GetString("TSI_TXT_MENU_UNCECK_SELECTED", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_TIMESERIES_DATA {
            get {
                return ResourceManager.GetString("TSI_TXT_TIMESERIES_DATA", resourceCulture);
            }
        }
    }
}
