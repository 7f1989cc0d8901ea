/*
 * Represents the header of one recorded data set, adding construction, copying, database-record
 * building and value equality to the fields in CommonHeaderBase. The field constructor splits one
 * date-time string into Date and Time, and the copy constructor chooses whether list fields are
 * shared or duplicated. CreateDbInsertRecord writes the header into two field-keyed dictionaries,
 * joining each list with commas and using one UUID for both. Equals compares every field,
 * including list contents in order, while GetHashCode uses only Uuid and Folder, so headers that
 * are equal always hash alike.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Serialization;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// GENNECT One の共通ヘッダ（1レコード分の見出し情報）
    /// </summary>
    [Serializable]
    [DataContract]
    public class CommonHeader : CommonHeaderBase, IEquatable<CommonHeader>
    {
        public CommonHeader()
        {
        }

        /// <summary>
        /// 項目を指定して生成します。Date と Time は datetime ("yyyy-MM-dd HH:mm:ss") から分けます。
        /// </summary>
        public CommonHeader(string type, string datetime, string folder, string title, string comment,
            List<string> model, List<string> serial, List<string> instrument,
            List<string> gps, List<string> additional, List<string> tag, List<string> coFolders,
            string groupPath)
        {
            this.Type = type;
            // A null datetime becomes empty, so the split below always has at least one part.
            this.Datetime = datetime ?? string.Empty;
            // Splitting at the first space only means "A B C" gives Date "A" and Time "B C", and a
            // string with no space gives Date as the whole string and an empty Time.
            string[] dt = this.Datetime.Split(new[] { ' ' }, 2);
            this.Date = dt[0];
            this.Time = dt.Length > 1 ? dt[1] : string.Empty;
            this.Folder = folder;
            this.Title = title;
            this.Comment = comment;
            // The lists are stored by reference, not copied, and null arguments stay null. Uuid
            // and Check keep their defaults.
            this.Model = model;
            this.Serial = serial;
            this.Instrument = instrument;
            this.Gps = gps;
            this.Additional = additional;
            this.Tag = tag;
            this.CoFolders = coFolders;
            this.GroupPath = groupPath;
        }

        /// <summary>
        /// コピーを生成します。
        /// </summary>
        /// <param name="other">コピー元</param>
        /// <param name="deepCopy">true: リストも複製する / false: リストを共有する</param>
        public CommonHeader(CommonHeader other, bool deepCopy)
        {
            // Uuid is copied as well, so the copy counts as the same record and Equals is true
            // right after copying.
            this.Uuid = other.Uuid;
            this.Folder = other.Folder;
            this.Type = other.Type;
            this.Title = other.Title;
            this.Comment = other.Comment;
            this.Datetime = other.Datetime;
            this.Date = other.Date;
            this.Time = other.Time;
            this.Check = other.Check;
            this.GroupPath = other.GroupPath;
            // With deepCopy false, both headers share the same list objects, so adding to one
            // header's Model also changes the other. With deepCopy true, each list is new; its
            // strings are immutable, so the copy is independent.
            this.Model = Copy(other.Model, deepCopy);
            this.Serial = Copy(other.Serial, deepCopy);
            this.Instrument = Copy(other.Instrument, deepCopy);
            this.Tag = Copy(other.Tag, deepCopy);
            this.Additional = Copy(other.Additional, deepCopy);
            this.CoFolders = Copy(other.CoFolders, deepCopy);
            this.Gps = Copy(other.Gps, deepCopy);
        }

        private static List<string> Copy(List<string> list, bool deepCopy)
        {
            // A null list stays null even when deepCopy is true.
            if (list == null || !deepCopy)
            {
                return list;
            }
            return new List<string>(list);
        }

        /// <summary>
        /// DB 登録用のレコードを作成します。UUID が空なら新しく振ります。
        /// signalData にヘッダの各項目、signalChData に機器（機種・シリアル）を入れます。
        /// チャンネル・設定・記録のリストは呼び出し元のものをそのまま使います。
        /// </summary>
        public void CreateDbInsertRecord(ref Dictionary<string, object> signalData,
            ref Dictionary<string, object> signalChData,
            ref List<Dictionary<string, object>> channelDataList,
            ref List<Dictionary<string, object>> channelSettingList,
            ref List<Dictionary<string, object>> recordDataList,
            ref List<Dictionary<string, object>> ledSettingList,
            List<int> recChList)
        {
            // A generated UUID is not stored back into Uuid, so two calls on a header whose Uuid
            // is empty produce two different UUIDs.
            string uuid = string.IsNullOrEmpty(this.Uuid) ? Guid.NewGuid().ToString() : this.Uuid;

            // The ref parameter lets a null dictionary be replaced by a new one. Existing entries
            // under other keys are kept, and entries under these keys are overwritten.
            signalData = signalData ?? new Dictionary<string, object>();
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.UUID)] = uuid;
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.Check)] = this.Check;
            // Type is written under the ID field and the full Datetime under the Date field. Date
            // and Time are not written separately.
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.ID)] = this.Type;
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.Date)] = this.Datetime;
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.Title)] = this.Title;
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.Comment)] = this.Comment;
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.Folder)] = this.Folder;
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.GroupPath)] = this.GroupPath;
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.Gps)] = Join(this.Gps);
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.Additional)] = Join(this.Additional);
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.Tag)] = Join(this.Tag);
            signalData[DBFieldManager.GetFieldName(DBFieldGrid.CoFolders)] = Join(this.CoFolders);

            signalChData = signalChData ?? new Dictionary<string, object>();
            signalChData[DBFieldManager.GetFieldName(DBFieldGrid.UUID)] = uuid;
            // The device lists go into the signal-channel record, joined the same way as the
            // header lists; for example, Model ["A", "B"] becomes "A,B".
            signalChData[DBFieldManager.GetFieldName(DBFieldGrid.Model)] = Join(this.Model);
            signalChData[DBFieldManager.GetFieldName(DBFieldGrid.Serial)] = Join(this.Serial);
            signalChData[DBFieldManager.GetFieldName(DBFieldGrid.Instrument)] = Join(this.Instrument);

            // These four lists are only created when null; nothing is added to them here.
            channelDataList = channelDataList ?? new List<Dictionary<string, object>>();
            channelSettingList = channelSettingList ?? new List<Dictionary<string, object>>();
            recordDataList = recordDataList ?? new List<Dictionary<string, object>>();
            ledSettingList = ledSettingList ?? new List<Dictionary<string, object>>();
        }

        private static string Join(List<string> list)
        {
            // A null or empty list gives "", so a null list and an empty list write the same
            // value.
            return list == null ? string.Empty : string.Join(",", list);
        }

        public bool Equals(CommonHeader other)
        {
            if (ReferenceEquals(other, null))
            {
                return false;
            }
            if (ReferenceEquals(this, other))
            {
                return true;
            }
            // The list comparisons depend on order: ["a", "b"] and ["b", "a"] are not equal.
            return this.Uuid == other.Uuid
                && this.Folder == other.Folder
                && this.Type == other.Type
                && this.Title == other.Title
                && this.Comment == other.Comment
                && this.Datetime == other.Datetime
                && this.Date == other.Date
                && this.Time == other.Time
                && this.Check == other.Check
                && this.GroupPath == other.GroupPath
                && SameList(this.Model, other.Model)
                && SameList(this.Serial, other.Serial)
                && SameList(this.Instrument, other.Instrument)
                && SameList(this.Tag, other.Tag)
                && SameList(this.Additional, other.Additional)
                && SameList(this.CoFolders, other.CoFolders)
                && SameList(this.Gps, other.Gps);
        }

        private static bool SameList(List<string> a, List<string> b)
        {
            if (a == null || b == null)
            {
                // Two null lists are equal, but a null list and an empty list are not, even though
                // both write "" to the record.
                return a == null && b == null;
            }
            return a.SequenceEqual(b);
        }

        public override bool Equals(object obj)
        {
            return Equals(obj as CommonHeader);
        }

        public override int GetHashCode()
        {
            // Uuid and Folder are also compared by Equals, so equal headers hash alike. Changing
            // either value while the header is in a hash set or dictionary key makes it impossible
            // to find.
            return (this.Uuid ?? string.Empty).GetHashCode() ^ (this.Folder ?? string.Empty).GetHashCode();
        }
    }
}
