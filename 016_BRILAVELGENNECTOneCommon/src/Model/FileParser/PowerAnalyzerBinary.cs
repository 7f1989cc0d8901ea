/*
 * Fills a common header for an instrument's binary waveform file. The base parser builds the
 * header first, and the title is set to the binary-file resource text only when the file exists on
 * disk.
 */
using System.IO;
using BRILAVEL.GENNECT.One.Common.Properties;

namespace BRILAVEL.GENNECT.One.Common.Model.FileParser
{
    /// <summary>
    /// PW8001 / PW4001 のバイナリ波形ファイル（.bin）のパーサ。機種とシリアルは呼び出し元がファイルの見出しから渡します。
    /// </summary>
    public class PowerAnalyzerBinary : Parser
    {
        public PowerAnalyzerBinary(string file, string serial, string model) : base(file, serial, model)
        {
        }

        public override CommonHeader Parse()
        {
            CommonHeader header = base.Parse();
            // A missing file skips the title and returns whatever the base parser produced.
            if (!File.Exists(filePath))
            {
                return header;
            }

            header.Title = Resources.Txt_Title_PowerAnalyzerBinary;

            return header;
        }
    }
}
