namespace PPowerAnalyzer.Properties {
    /// <summary>
    ///   ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder クラスが ResGen
    // または Visual Studio のようなツールを使用して自動生成されました。
    // メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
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
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("PPowerAnalyzer.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースの現在のスレッドの CurrentUICulture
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
        
        /// <summary>
        ///   System.Drawing.Icon 型のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Icon CSV_ICON {
            get {
                object obj = ResourceManager.GetObject("CSV_ICON", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   System.Drawing.Icon 型のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Icon PW3390 {
            get {
                object obj = ResourceManager.GetObject("PW3390", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   System.Drawing.Icon 型のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Icon _3390 {
            get {
                object obj = ResourceManager.GetObject("3390", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   System.Drawing.Icon 型のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Icon PW6001 {
            get {
                object obj = ResourceManager.GetObject("PW6001", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   System.Drawing.Icon 型のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Icon PW8001 {
            get {
                object obj = ResourceManager.GetObject("PW8001", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   System.Drawing.Icon 型のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Icon PW4001 {
            get {
                object obj = ResourceManager.GetObject("PW4001", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   System.Drawing.Icon 型のローカライズされたリソースを検索します。
        /// </summary>
        internal static System.Drawing.Icon PW3335 {
            get {
                object obj = ResourceManager.GetObject("PW3335", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   PowerAnalyzer data に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Txt_Plugin_DataType {
            get {
                return ResourceManager.GetString("Txt_Plugin_DataType", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Power analyzer に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Txt_Plugin_Name {
            get {
                return ResourceManager.GetString("Txt_Plugin_Name", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Up to 4 CSV files can be opened at once. に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Txt_Plugin_PWA_OpenMax {
            get {
                return ResourceManager.GetString("Txt_Plugin_PWA_OpenMax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Please select the files again. に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Txt_Plugin_PWA_Reselect {
            get {
                return ResourceManager.GetString("Txt_Plugin_PWA_Reselect", resourceCulture);
            }
        }
    }
}
