/*
 * Parses manually retrieved PQ3198 files using the inherited PQ3198Folder behaviour unchanged.
 */
namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// 手動で取得した PQ3198 のファイルのパーサ（自動転送と同じ読み方です）。
    /// </summary>
    public class PQ3198FolderForManual : PQ3198Folder
    {
        public PQ3198FolderForManual(string file, string serial, string model) : base(file, serial, model)
        {
        }
    }
}
