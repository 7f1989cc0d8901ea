namespace BRILAVEL.GENNECT.One.TimeSeries.Model.Properties {
    /// <summary>
    ///   ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder によって自動生成されました
    // クラスのメンバを追加または削除する必要がある場合は、.ResX ファイルを編集して、
    // /str オプションと共に ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BRILAVEL.GENNECT.One.TimeSeries.Model.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   厳密な型指定を使用して、このリソース クラスのカレント スレッドの CurrentUICulture
        ///   プロパティをオーバーライドします。
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string TSI_TIME_10MIN {
            get {
                return ResourceManager.GetString("TSI_TIME_10MIN", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_10SEC {
            get {
                return ResourceManager.GetString("TSI_TIME_10SEC", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_15MIN {
            get {
                return ResourceManager.GetString("TSI_TIME_15MIN", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_15SEC {
            get {
                return ResourceManager.GetString("TSI_TIME_15SEC", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_1MIN {
            get {
                return ResourceManager.GetString("TSI_TIME_1MIN", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_1SEC {
            get {
                return ResourceManager.GetString("TSI_TIME_1SEC", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_20MIN {
            get {
                return ResourceManager.GetString("TSI_TIME_20MIN", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_2MIN {
            get {
                return ResourceManager.GetString("TSI_TIME_2MIN", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_2SEC {
            get {
                return ResourceManager.GetString("TSI_TIME_2SEC", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_30MIN {
            get {
                return ResourceManager.GetString("TSI_TIME_30MIN", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_30SEC {
            get {
                return ResourceManager.GetString("TSI_TIME_30SEC", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_5MIN {
            get {
                return ResourceManager.GetString("TSI_TIME_5MIN", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_5SEC {
            get {
                return ResourceManager.GetString("TSI_TIME_5SEC", resourceCulture);
            }
        }
        
        internal static string TSI_TIME_60MIN {
            get {
                return ResourceManager.GetString("TSI_TIME_60MIN", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ADBT {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ADBT", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ADDG {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ADDG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ADDV {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ADDV", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ADFL {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ADFL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ADMK {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ADMK", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ADOF {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ADOF", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ADRT {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ADRT", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ADUN {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ADUN", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ADZR {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ADZR", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_BCAR {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_BCAR", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_BCNM {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_BCNM", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_BCSZ {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_BCSZ", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_BOFS {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_BOFS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CAAF {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CAAF", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CALC {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CALC", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CBGN {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CBGN", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CCOM {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CCOM", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CCPL {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CCPL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CEND {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CEND", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CHDG {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CHDG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CHOF {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CHOF", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CHRT {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CHRT", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CHUN {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CHUN", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CIPT {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CIPT", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CIVT {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CIVT", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CLPF {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CLPF", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CNM1 {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CNM1", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CNM2 {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CNM2", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CODE {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CODE", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CPRB {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CPRB", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CRMS {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CRMS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CRNG {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CRNG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CSEC {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CSEC", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CSMP {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CSMP", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CUNM {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CUNM", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_CVRT {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_CVRT", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DCOL {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DCOL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DENA {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DENA", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DLOW {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DLOW", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DMAG {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DMAG", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DMOD {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DMOD", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DNUM {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DNUM", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DPOS {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DPOS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DSIZ {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DSIZ", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DTYP {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DTYP", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DUPP {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DUPP", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_DZER {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_DZER", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ELAB {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ELAB", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ENDI {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ENDI", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ENUM {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ENUM", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_FTOP {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_FTOP", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_FTYP {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_FTYP", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_FVER {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_FVER", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_LAB1 {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_LAB1", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_LAB2 {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_LAB2", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_LAB3 {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_LAB3", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_LPOS {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_LPOS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_MDEL {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_MDEL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_MVER {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_MVER", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_NMLO {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_NMLO", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_NMUP {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_NMUP", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_ORDR {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_ORDR", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SAMP {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SAMP", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SCAL {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SCAL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SCOF {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SCOF", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SCRT {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SCRT", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SCUN {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SCUN", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SECO {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SECO", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SERI {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SERI", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SOFS {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SOFS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SPCL {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SPCL", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_SSIZ {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_SSIZ", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_TCOM {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_TCOM", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_TENA {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_TENA", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_TPOS {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_TPOS", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_TSFM {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_TSFM", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_TSTP {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_TSTP", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_TTIM {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_TTIM", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_TZON {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_TZON", resourceCulture);
            }
        }
        
        internal static string TSI_TXT_COM_INFO_KEY_WIRE {
            get {
                return ResourceManager.GetString("TSI_TXT_COM_INFO_KEY_WIRE", resourceCulture);
            }
        }
        
        internal static string TSM_MSG_ERR_ARB_EVENTS_DIR_NOTHING {
            get {
                return ResourceManager.GetString("TSM_MSG_ERR_ARB_EVENTS_DIR_NOTHING", resourceCulture);
            }
        }
        
        internal static string TSM_MSG_ERR_CHANNEL_DATA_DIR_NOTHING {
            get {
                return ResourceManager.GetString("TSM_MSG_ERR_CHANNEL_DATA_DIR_NOTHING", resourceCulture);
            }
        }
        
        internal static string TSM_MSG_ERR_CHANNEL_DATA_NOTHING {
            get {
                return ResourceManager.GetString("TSM_MSG_ERR_CHANNEL_DATA_NOTHING", resourceCulture);
            }
        }
        
        internal static string TSM_MSG_ERR_CHANNELS_CMF_LOAD_ERROR {
            get {
                return ResourceManager.GetString("TSM_MSG_ERR_CHANNELS_CMF_LOAD_ERROR", resourceCulture);
            }
        }
        
        internal static string TSM_MSG_ERR_ROOT_NOTHING {
            get {
                return ResourceManager.GetString("TSM_MSG_ERR_ROOT_NOTHING", resourceCulture);
            }
        }
        
        internal static string TSM_TXT_COMMON_INTER_CHANNEL_CALC {
            get {
                return ResourceManager.GetString("TSM_TXT_COMMON_INTER_CHANNEL_CALC", resourceCulture);
            }
        }
    }
}
