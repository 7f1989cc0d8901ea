/*
 * Lets a file be uploaded without a readable title. It keeps the base header and, when the file
 * exists, replaces only the title with the fixed marker "hidden_content".
 */
using System.IO;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// タイトル情報が隠ぺいされているファイルをパースします
    /// </summary>
    public class HiddenContent : Parser
    {
        #region コンストラクタ/デストラクタ

        /// <summary>
        /// コンストラクタです。
        /// </summary>
        /// <param name="file">対象ファイル</param>
        public HiddenContent(string file, string serial, string model)
            : base(file, serial, model)
        {
        }

        #endregion

        #region メソッド

        /// <summary>
        /// ロガー入力データファイルのヘッダ情報を解析します。
        /// </summary>
        /// <returns>シリアルコード、Model、タイトル、日付、時刻を含むParse結果</returns>
        public override CommonHeader Parse()
        {
            CommonHeader result = base.Parse();

            //ファイルが存在しない場合アップロード対象から外す
            if (!System.IO.File.Exists(this.filePath)) { return result; }

            // The file content is never read. A missing file keeps the base result, including its
            // base title.
            result.Title = "hidden_content";

            return result;
        }

        #endregion
    }
}
