namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// パスの種類
    /// </summary>
    public enum EFilesystemType
    {
        /// <summary> ファイル </summary>
        File,
        /// <summary> ディレクトリ </summary>
        Directory,
        /// <summary> 無効 </summary>
        None
    }
}
