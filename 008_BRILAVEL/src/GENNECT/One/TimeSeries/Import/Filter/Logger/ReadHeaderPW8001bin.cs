/*
 * Handles this header format by passing the reader and the shared header object straight to
 * ReadHeaderHIOKIWV; this class keeps no state of its own.
 */
using System.IO;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    public class ReadHeaderPW8001bin
    {
        /// <summary>
        /// コンストラクタ（全行全項目読み込み）
        /// </summary>
        /// <param name="brMEM">MEMトレーサー外部装置データ</param>
        /// <param name="rhcCommon">全データ共通読み込みヘッダー（機種別可変の場合はここを拡張する使用が可能かと）</param>
        public ReadHeaderPW8001bin(BinaryReader brMEM, ReadHeaderCommon rhcCommon)
        {
            // ReadHeaderHIOKIWV reads from the current stream position and fills rhcCommon.
            var headerBrilavelWV = new ReadHeaderHIOKIWV(brMEM, rhcCommon);
        }
    }
}
