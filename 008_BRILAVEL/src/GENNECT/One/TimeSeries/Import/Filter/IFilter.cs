namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter
{
    using BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger;
    using BRILAVEL.GENNECT.One.TimeSeries.Model;
    using System;
    using System.Collections.Generic;
    using System.IO;

    /// <summary>
    /// Contract for one import filter: CheckFileType decides whether a file is handled,
    /// CreateFileData reads it, and the two Create methods build the channel meta and measurement
    /// data. CreateFileData returns null on error and CreateChannelMetaData also returns null on
    /// error, so callers must test for null before going on. The out values commHeader and
    /// commError from CreateFileData are the same values later passed into
    /// CreateChannelMeasurementData, so a caller must keep them between the two calls.
    /// CreateChannelMeasurementData returns false when it stops partway through, so data written to
    /// writers before that point may be incomplete. The channels dictionary is keyed by an Id
    /// converted to a GUID string, so lookups must use that same converted form. Clone takes the
    /// filter to copy as an argument and returns an IFilter.
    /// </summary>
    public interface IFilter
    {
        /// <summary>
        /// ファイルの適合性確認 
        /// </summary>
        /// <param name="file">ファイルパス</param>
        /// <returns>
        /// false: 不適合
        ///  true: 適合
        /// </returns>
        bool CheckFileType(string file);

        /// <summary>
        /// FileDataの作成
        /// </summary>
        /// <param name="file">ファイルパス</param>
        /// <param name="commHeader">共通ヘッダ</param>
        /// <param name="commError">共通ヘッダ読み込み時におけるチャンネルデータの破損の有無。true：破損あり, false：破損なし） </param>
        /// <param name="isDirectImport">直接インポートの実行有無, true：直接インポートを実行しているとき, false：変換インポートを実行しているとき）</param>
        /// <param name="isSameFileImport">同一ファイルの直接インポートかの確認（true:同一ファイルの直接インポートである）</param>
        /// <returns>
        /// null: エラー
        /// </returns>
        FileGroupData.FileData CreateFileData(string file, out FileImportCommon commHeader, out bool commError, bool isDirectImport, bool isSameFileImport);

        /// <summary>
        /// DBファイル用のChannelMetaを作成
        /// </summary>
        /// <param name="selectedChannels">選択されたチャンネル</param>
        /// <param name="startTime">開始時間</param>
        /// <param name="stopTime">終了時間</param>
        /// <param name="startTime_100ps_999999900ps">開始時間（100ps＋9桁）</param>
        /// <param name="stopTime_100ps_999999900ps">終了時間（100ps＋9桁）</param>
        /// <returns>
        /// null: エラー
        /// </returns>
        List<ChannelMeta> CreateChannelMetaData(
            List<FileGroupData.ChannelData> selectedChannels,
            string startTime,
            string stopTime,
            Int64 startTime_100ps_999999900ps,
            Int64 stopTime_100ps_999999900ps);

        /// <summary>
        /// DBファイル用のChannelMeasmentを作成
        /// </summary>
        /// <param name="fileData">インポート対象のFileData</param>
        /// <param name="channels">インポート先DBファイルのChannelMetaの情報（キー：IdからGUIDに変換して格納）</param>
        /// <param name="writers">インポート対象ファイルの開閉状態</param>
        /// <param name="commHeader">共通ヘッダ</param>
        /// <param name="commError">共通ヘッダ破損有無(破損あり：true　破損なし：false)</param>
        /// <param name="isDirectImport">直接インポートの実行有無, true：直接インポートを実行しているとき, false：変換インポートを実行しているとき）</param>
        /// <param name="isSameFileImport">同一ファイルの直接インポートかの確認（true:同一ファイルの直接インポートである）</param>
        /// <returns>
        /// true: 正常に完了した
        /// false: 途中の不具合によりファイル作成に失敗し、処理を中断
        /// </returns>
        bool CreateChannelMeasurementData(
            FileGroupData.FileData fileData,
            Dictionary<string, ChannelMeta> channels,
            Dictionary<string, BinaryWriter> writers,
            FileImportCommon commHeader,
            bool commError,
            bool isDirectImport,
            bool isSameFileImport);
        /// <summary>
        /// Cloneメソッド
        /// </summary>
        /// <param name="other">コピー対象</param>
        /// <returns></returns>
        IFilter Clone(IFilter other);
    }
}
