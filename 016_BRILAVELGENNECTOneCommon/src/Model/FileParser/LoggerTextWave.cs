/*
 * Marks logger text wave files by keeping the base header and, when the file exists, setting the
 * title from the resources; the file body is not read.
 */
using System.IO;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// ロガーテキスト波形ファイルをパースします
    /// </summary>
    public class LoggerTextWave : Parser
    {
        #region コンストラクタ/デストラクタ

        /// <summary>
        /// コンストラクタです。
        /// </summary>
        /// <param name="file">対象ファイル</param>
        public LoggerTextWave(string file, string serial, string model)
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

            // The title text comes from the resource table and depends on the current resource
            // culture.
            result.Title = Resources.Txt_Title_LoggerText;

            return result;
        }

        #endregion
    }
}
