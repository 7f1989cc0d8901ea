namespace BRILAVEL.GENNECT.One.TimeSeries.Properties {
    /// <summary>
    ///   ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラス。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder クラスが ResGen
    // または Visual Studio のようなツールを使用して生成されました。
    // メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションを指定して
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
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
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BRILAVEL.GENNECT.One.TimeSeries.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   このリソース型を使用して、すべての resource lookup に関して現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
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
        
        /// <summary>
        ///   ソフトウェア名のローカライズされた文字列を検索します。
        /// </summary>
        internal static string SW_NAME {
            get {
                return ResourceManager.GetString("SW_NAME", resourceCulture);
            }
        }
        
        /// <summary>
        ///   表示CHのAVE Peak/MAX Peak値を算出します。 に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string TS_TXT_PEAK_LEVEL_COMMENT {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_COMMENT", resourceCulture);
            }
        }
        
        /// <summary>
        ///   全範囲算出 に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string TS_TXT_PEAK_LEVEL_RANGE_ALL {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_RANGE_ALL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   格納された数値 に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string TS_TXT_PEAK_LEVEL_DISPLAY_RANGE {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_DISPLAY_RANGE", resourceCulture);
            }
        }
        
        /// <summary>
        ///   前回結果 に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string TS_TXT_PEAK_LEVEL_PREV_RESULT {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_PREV_RESULT", resourceCulture);
            }
        }
        
        /// <summary>
        ///   キャンセル に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string TS_TXT_HARMGRAPH_SET_BTN_CANCEL {
            get {
                return ResourceManager.GetString("TS_TXT_HARMGRAPH_SET_BTN_CANCEL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   ピークレベル に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string TS_TXT_PEAK_LEVEL_TITLE {
            get {
                return ResourceManager.GetString("TS_TXT_PEAK_LEVEL_TITLE", resourceCulture);
            }
        }
        
        /// <summary>
        ///   波形最大値が反転しています。 に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string TS_TXT_WAVE_WARN_DISPLAY_MIN_MAX_REVERSE {
            get {
                return ResourceManager.GetString("TS_TXT_WAVE_WARN_DISPLAY_MIN_MAX_REVERSE", resourceCulture);
            }
        }
    }
}
