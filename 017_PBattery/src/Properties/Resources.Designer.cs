namespace PBattery.Properties {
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
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("PBattery.Properties.Resources", typeof(Resources).Assembly);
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
        ///   Deleting data... に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Menu_Selection_DeleteData {
            get {
                return ResourceManager.GetString("Menu_Selection_DeleteData", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Importing data... に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Menu_Selection_ImportData {
            get {
                return ResourceManager.GetString("Menu_Selection_ImportData", resourceCulture);
            }
        }
        
        /// <summary>
        ///   The data file could not be created. に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Msg_Error_DataFileNotCreated {
            get {
                return ResourceManager.GetString("Msg_Error_DataFileNotCreated", resourceCulture);
            }
        }
        
        /// <summary>
        ///   An error occurred. に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Msg_Error_General {
            get {
                return ResourceManager.GetString("Msg_Error_General", resourceCulture);
            }
        }
        
        /// <summary>
        ///   The import failed. に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Msg_Error_ImportFailed {
            get {
                return ResourceManager.GetString("Msg_Error_ImportFailed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   The header of the file is not valid. に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Msg_Error_Import_InvalidHeaderFormat {
            get {
                return ResourceManager.GetString("Msg_Error_Import_InvalidHeaderFormat", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Memory units {0} hold measurement data, which the transfer deletes. Import the data before the transfer? に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Msg_Info_ChooseSaveBeforeTransferAllProfileTable {
            get {
                return ResourceManager.GetString("Msg_Info_ChooseSaveBeforeTransferAllProfileTable", resourceCulture);
            }
        }
        
        /// <summary>
        ///   The measurement data in the instrument will be deleted. Continue? に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Msg_Info_ConfirmDeleteMemory {
            get {
                return ResourceManager.GetString("Msg_Info_ConfirmDeleteMemory", resourceCulture);
            }
        }
        
        /// <summary>
        ///   The import has completed. に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Msg_Info_ImportCompleted {
            get {
                return ResourceManager.GetString("Msg_Info_ImportCompleted", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Importing profiles ({0}/{1}) に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Txt_ImportProfile_ProgressMessage {
            get {
                return ResourceManager.GetString("Txt_ImportProfile_ProgressMessage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Collecting related information... に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Txt_Import_Progress_Collect_Related_Info {
            get {
                return ResourceManager.GetString("Txt_Import_Progress_Collect_Related_Info", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Extracting... に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Txt_Import_Progress_Extracting {
            get {
                return ResourceManager.GetString("Txt_Import_Progress_Extracting", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Transferring profiles ({0}/{1}) に類似しているローカライズされた文字列を検索します。
        /// </summary>
        internal static string Txt_Transfer_Profile_ProgressMessage {
            get {
                return ResourceManager.GetString("Txt_Transfer_Profile_ProgressMessage", resourceCulture);
            }
        }
    }
}
