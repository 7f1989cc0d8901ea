/*
 * Hands header reading for this logger family to the wave-header reader built below, passing on
 * the MEM-file reader and the shared ReadHeaderCommon object.
 */
using System.IO;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    /// <summary>
    /// LR810x系ヘッダ部読み込み用クラス
    /// </summary>
    public class ReadHeaderLR810x
    {
        /// <summary>
        /// ヘッダ部読み込み用コンストラクタ
        /// </summary>
        /// <param name="brMEM">MEMファイル用BinaryReader</param>
        /// <param name="rhcCommon">LR5000以外共用関数/データ</param>
        public ReadHeaderLR810x(BinaryReader brMEM, ReadHeaderCommon rhcCommon)
        {
            // The created object is not kept, so any effect comes from its constructor.
            ReadHeaderHIOKIWV rhhcWV1 = new ReadHeaderHIOKIWV(brMEM, rhcCommon);
        }
    }

}
