namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// アーカイブ操作時エラー種別
    /// </summary>
    public enum ErrorArchive
    {
        /// <summary> 正常 </summary>
        None,
        /// <summary> アーカイブファイルの形式が不正です </summary>
        InvalidArchiveFormat,
        /// <summary> ヘッダーファイルがありません </summary>
        NoHeader,
        /// <summary> コンテンツがありません </summary>
        NoContents
    }
}
