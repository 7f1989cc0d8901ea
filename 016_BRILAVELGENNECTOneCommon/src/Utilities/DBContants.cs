using System;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// DBフィールド Grid用
    /// </summary>
    public enum DBFieldGrid
    {
        /// <summary>
        /// ヘッダ
        /// </summary>
        Dummy,
        /// <summary>
        /// チェック
        /// </summary>
        Check,
        /// <summary>
        /// 種別
        /// </summary>
        Type,
        /// <summary>
        /// 日付
        /// </summary>
        Date,
        /// <summary>
        /// 時刻
        /// </summary>
        Time,
        /// <summary>
        /// GPS情報
        /// </summary>
        Gps,
        /// <summary>
        /// コメント
        /// </summary>
        Title,
        /// <summary>
        /// 付加情報
        /// </summary>
        Additional,
        /// <summary>
        /// 備考欄
        /// </summary>
        Comment,
        /// <summary>
        /// タグリスト
        /// </summary>
        Tag,
        /// <summary>
        /// 機種
        /// </summary>
        Model,
        /// <summary>
        /// 機器備考欄
        /// </summary>
        Instrument,
        /// <summary>
        /// 機器シリアル
        /// </summary>
        Serial,
        /// <summary>
        /// ファイルパス
        /// </summary>
        Folder,
        /// <summary>
        /// コピー済みフォルダ名
        /// </summary>
        CoFolders,
        /// <summary>
        /// グループパス
        /// </summary>
        GroupPath,
        /// <summary> 
        /// データグループ
        /// </summary>
        DataGroup,
        /// <summary>
        /// UUID
        /// </summary>
        Uuid,
        /// <summary> 別名 </summary>
        UUID = Uuid,
        /// <summary> 種別ID（プラグインのデータ種別） </summary>
        ID = Uuid + 1
    }

    /// <summary>
    /// DBフィールド Header用
    /// </summary>
    public enum DBFieldHeader
    {
        /// <summary>
        /// ヘッダ
        /// </summary>
        Dummy,
        /// <summary>
        /// チェック
        /// </summary>
        Check,
        /// <summary>
        /// 種別
        /// </summary>
        Type,
        /// <summary>
        /// 日付
        /// </summary>
        Date,
        /// <summary>
        /// 時刻
        /// </summary>
        Time,
        /// <summary>
        /// GPS情報
        /// </summary>
        Gps,
        /// <summary>
        /// コメント
        /// </summary>
        Title,
        /// <summary>
        /// 備考欄
        /// </summary>
        Comment,
        /// <summary>
        /// ファイルパス
        /// </summary>
        Folder,
        /// <summary>
        /// グループID
        /// </summary>
        GroupId,
        /// <summary>
        /// UUID
        /// </summary>
        Uuid,
        /// <summary> 別名（種別） </summary>
        DataType = Type,
        /// <summary> 別名（データフォルダ） </summary>
        FileGuid = Folder
    }

    /// <summary>
    /// DBフィールド CommonHeaders-Cofolders用
    /// </summary>
    public enum DBFieldCofolders
    {
        /// <summary>
        /// UUID
        /// </summary>
        Uuid,
        /// <summary>
        /// コピー済みフォルダ名
        /// </summary>
        CoFolders
    }

    /// <summary>
    /// DBフィールド CommonHeaders-Additionals用
    /// </summary>
    public enum DBFieldAdditionals
    {
        /// <summary>
        /// UUID
        /// </summary>
        Uuid, 
        /// <summary>
        /// 付加情報
        /// </summary>
        Additional
    }

    /// <summary>
    /// DBフィールド CommonHeaders-Instruments用
    /// </summary>
    public enum DBFieldInstruments
    {
        /// <summary>
        /// UUID
        /// </summary>
        Uuid, 
        /// <summary>
        /// 機種
        /// </summary>
        Model,
        /// <summary>
        /// シリアル
        /// </summary>
        Serial, 
        /// <summary>
        /// 機器名
        /// </summary>
        Instrument
    }

    /// <summary>
    /// DBフィールド CommonHeaders-Tags用
    /// </summary>
    public enum DBFieldTags
    {
        /// <summary>
        /// UUID
        /// </summary>
        Uuid, 
        /// <summary>
        /// タグID
        /// </summary>
        TagId
    }

    /// <summary>
    /// DBフィールド TagList用
    /// </summary>
    public enum DBFieldTagList
    {
        /// <summary>
        /// タグID
        /// </summary>
        TagId, 
        /// <summary>
        /// タグ文字列
        /// </summary>
        Text
    }

    /// <summary>
    /// DBフィールド TypeList用
    /// </summary>
    public enum DBFieldTypeList
    {
        /// <summary>
        /// 種別ID
        /// </summary>
        TypeId,
        /// <summary>
        /// 種別
        /// </summary>
        Type,
        /// <summary>
        /// 取込み可能タイプ(LogViewer網掛け表示)
        /// </summary>
        TypeImport
    }

    /// <summary>
    /// DBフィールド GroupList用
    /// </summary>
    public enum DBFieldGroupList
    {
        /// <summary>
        /// グループID
        /// </summary>
        GroupId,
        /// <summary>
        /// グループパス
        /// </summary>
        Path
    }

    /// <summary>
    /// DB テーブル
    /// </summary>
    public enum DBTable
    {
        /// <summary>
        /// Grid テーブル
        /// </summary>
        Grid,
        /// <summary>
        /// Header テーブル
        /// </summary>
        CommonHeader,
        /// <summary>
        /// コピー済みフォルダ テーブル
        /// </summary>
        Cofolders,
        /// <summary>
        /// 付加情報 テーブル
        /// </summary>
        Additionals,
        /// <summary>
        /// 機器情報 テーブル
        /// </summary>
        Instruments,
        /// <summary>
        /// タグ テーブル
        /// </summary>
        Tags,
        /// <summary>
        /// タグリスト テーブル
        /// </summary>
        TagList,
        /// <summary>
        /// グループリスト テーブル
        /// </summary>
        GroupList,
        SIGNAL,
        SIGNAL_CH,
        CHANNEL,
        CHANNEL_SET,
        LED_SET,
        REC_DATA,
        REC_CH,
        COMMENT
    }
}
