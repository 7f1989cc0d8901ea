using System;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// Header項目
    /// </summary>
    public enum HeaderProperty
    {
        /// <summary> 種別 </summary>
        Type,
        /// <summary> 日時 </summary>
        DateTime,
        /// <summary> GPS情報 </summary>
        Gps,
        /// <summary> タイトル（コメント） </summary>
        Title,
        /// <summary> 付加情報（機種、測定条件など） </summary>
        Additional,
        /// <summary> 備考欄（ユーザー入力可） </summary>
        Comment,
        /// <summary> タグ情報 </summary>
        Tag,
        /// <summary> 機種 </summary>
        Model,
        /// <summary> シリアル番号 </summary>
        Serial,
        /// <summary> 機器備考欄 </summary>
        Instrument,
        /// <summary> ファイルの場所 </summary>
        Folder,
        /// <summary> コピー済みフォルダ </summary>
        CoFolders,
        /// <summary> グループパス </summary>
        GroupPath,
        /// <summary> UUID </summary>
        Uuid,
        /// <summary>
        /// Checked, Date and Time come after Uuid, so the earlier members keep their values.
        /// </summary>
        Checked,
        Date,
        Time
    }
}
