/*
 * Builds the header for a PQ3100 measurement file. After the base parse, an existing file gets the
 * event title if it is .evt (any letter case) and the interval title otherwise, and its parent
 * folder's name is appended to Additional. Date and time stay as the base parser set them.
 */
using System.IO;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// PQ3100 の測定フォルダ（.evt / .itv）のパーサ。日時はファイルの更新日時です。
    /// </summary>
    public class PQAFolder : Parser
    {
        public PQAFolder(string file, string serial, string model) : base(file, serial, model)
        {
        }

        public override CommonHeader Parse()
        {
            CommonHeader header = base.Parse();
            if (!File.Exists(filePath))
            {
                return header;
            }

            header.Title = Path.GetExtension(filePath).ToLower() == ".evt"
                ? Resources.Txt_Title_PowerQualityEvent
                : Resources.Txt_Title_PowerQualityInterval;
            // 測定フォルダの名前
            header.Additional.Add(Path.GetFileName(Path.GetDirectoryName(Path.GetFullPath(filePath))));

            return header;
        }
    }
}
