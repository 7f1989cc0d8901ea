namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// 機能分類タイプ
    /// </summary>
    public enum FunctionalityType
    {
        /// <summary>
        /// ロギング機能
        /// </summary>
        Logging,
        /// <summary>
        /// 取込み機能
        /// </summary>
        Import,
        /// <summary>
        /// 機器個別設定
        /// </summary>
        IndividualSetting,
        /// <summary>
        /// 機器設定
        /// </summary>
        Setting,
        /// <summary>
        /// FTP通信機能
        /// </summary>
        Ftp,
        /// <summary>
        /// リモートコントロール機能
        /// </summary>
        RemoteControl,
        /// <summary>
        /// モニター機能
        /// </summary>
        Monitoring,
        /// <summary>
        /// ファイル取得機能
        /// </summary>
        FileAcquisition,
        /// <summary> Monitoring の別名 </summary>
        Monitor = Monitoring,
        Alert = FileAcquisition + 1,
        Analyze,
        AutomaticFileConversion,
        Dashboard,
        Detail,
        Editing,
        Editor,
        Graph,
        Initialize,
        Logger,
        ManualFileGet,
        MapEditor,
        ModbusRtu,
        ModbusTcp,
        Replace,
        Search
    };
}
