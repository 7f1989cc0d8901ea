/*
 * Reads and writes the battery tables of a SQLite database through parameterized statements. It
 * keeps a DataTable copy of each table in Dt, plus DtGrid, which holds the SIGNAL rows matching
 * Filter. Each select, insert, delete and update opens its own connection and calls EnsureTable
 * first, so every column named in the data or the condition exists before the statement runs.
 * UpdateDb reloads all cached tables afterwards; the other writers leave Dt unchanged.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using BRILAVEL.GENNECT.One.Common.Utilities;
using Mono.Data.Sqlite;

namespace PBattery
{
    /// <summary>
    /// Rows of the battery tables in the SQLite database: a cached DataTable per table, and the grid
    /// (SIGNAL rows that pass the filter). A table gets a column for each field a record carries.
    /// </summary>
    public class BatteryDb
    {
        /// <summary>Values the grid's rows must have (e.g. ID = "battery_thresh"), and their groups (-1: any).</summary>
        public class DbFilter
        {
            /// <summary>
            /// Keyed by grid field; SelectDb turns each key into its column name through
            /// DBFieldManager and requires equality, so an empty map selects every SIGNAL row.
            /// </summary>
            public Dictionary<DBFieldGrid, string> FieldValuesGrid { get; } = new Dictionary<DBFieldGrid, string>();
            public List<int> GroupId { get; } = new List<int>();
        }

        public DbFilter Filter { get; } = new DbFilter();

        /// <summary>SIGNAL rows that pass the filter, as last loaded.</summary>
        public DataTable DtGrid { get; private set; }

        /// <summary>
        /// Holds one entry per table in Tables once SetAllDt has run; each SetDt call replaces the
        /// entry with a freshly loaded DataTable rather than merging into it.
        /// </summary>
        public Dictionary<DBTable, DataTable> Dt { get; } = new Dictionary<DBTable, DataTable>();

        private static readonly DBTable[] Tables =
        {
            DBTable.SIGNAL, DBTable.SIGNAL_CH, DBTable.CHANNEL, DBTable.CHANNEL_SET,
            DBTable.LED_SET, DBTable.REC_DATA, DBTable.REC_CH, DBTable.COMMENT,
        };

        public void SetAllDt(string conStr)
        {
            foreach (DBTable table in Tables)
            {
                SetDt(table, conStr);
            }
        }

        /// <summary>Reloads the cached rows of one table (and the grid with SIGNAL).</summary>
        public void SetDt(DBTable table, string conStr)
        {
            // An empty condition builds no WHERE clause, so the cache holds every row of the
            // table.
            Dt[table] = SelectDb(conStr, table, new Dictionary<string, object>());
            if (table == DBTable.SIGNAL)
            {
                // The grid is rebuilt only with SIGNAL, so filter changes show up only after
                // SIGNAL is reloaded.
                DtGrid = SelectDb(table, conStr, false, false);
            }
        }

        /// <summary>Rows of the table that pass the filter.</summary>
        public DataTable SelectDb(DBTable table, string conStr, bool b1, bool b2)
        {
            var cond = Filter.FieldValuesGrid.ToDictionary(f => DBFieldManager.GetFieldName(f.Key), f => (object)f.Value);
            return SelectDb(conStr, table, cond);
        }

        /// <summary>Rows of the table whose fields equal every value of the condition.</summary>
        public DataTable SelectDb(string conStr, DBTable table, Dictionary<string, object> cond)
        {
            using (var con = Open(conStr))
            {
                // Adding the condition's columns first keeps a WHERE on a column that no record
                // has written yet from failing; the query then returns no rows.
                EnsureTable(con, table, cond.Keys);
                using (var cmd = con.CreateCommand())
                {
                    cmd.CommandText = "SELECT * FROM " + table + Where(cmd, cond, "w");
                    var dt = new DataTable(table.ToString());
                    using (var reader = cmd.ExecuteReader())
                    {
                        dt.Load(reader);
                    }
                    return dt;
                }
            }
        }

        public bool InsertDb(string conStr, DBTable table, Dictionary<string, object> data)
        {
            using (var con = Open(conStr))
            {
                EnsureTable(con, table, data.Keys);
                using (var cmd = con.CreateCommand())
                {
                    var names = data.Keys.ToList();
                    cmd.CommandText = string.Format("INSERT INTO {0} ({1}) VALUES ({2})", table,
                        string.Join(", ", names.Select(Quote)),
                        string.Join(", ", names.Select((n, i) => "@v" + i)));
                    for (int i = 0; i < names.Count; i++)
                    {
                        cmd.Parameters.AddWithValue("@v" + i, Value(data[names[i]]));
                    }
                    return cmd.ExecuteNonQuery() > 0;
                }
            }
        }

        public bool DeleteDb(string conStr, DBTable table, Dictionary<string, object> cond)
        {
            return DeleteDb(conStr, table, new List<Dictionary<string, object>> { cond });
        }

        /// <summary>Deletes the rows of each condition; an empty condition deletes nothing.</summary>
        public bool DeleteDb(string conStr, DBTable table, List<Dictionary<string, object>> conds)
        {
            int count = 0;
            using (var con = Open(conStr))
            {
                // Null and empty conditions are skipped, because a DELETE with no WHERE clause
                // would remove every row of the table.
                foreach (var cond in conds.Where(c => c != null && c.Count > 0))
                {
                    EnsureTable(con, table, cond.Keys);
                    using (var cmd = con.CreateCommand())
                    {
                        cmd.CommandText = "DELETE FROM " + table + Where(cmd, cond, "w");
                        // Counts add up across conditions, so the result is true if any one of
                        // them matched a row; all statements share one connection.
                        count += cmd.ExecuteNonQuery();
                    }
                }
            }
            return count > 0;
        }

        /// <summary>For each table: sets the values on the rows of each condition.</summary>
        public bool UpdateDb(string conStr, Dictionary<DBTable, Tuple<Dictionary<string, object>, List<Dictionary<string, object>>>> dicTableDataCond)
        {
            using (var con = Open(conStr))
            {
                foreach (var entry in dicTableDataCond)
                {
                    var values = entry.Value.Item1;
                    foreach (var cond in entry.Value.Item2.Where(c => c != null && c.Count > 0))
                    {
                        // Both the SET and the WHERE columns must exist before the statement is
                        // built.
                        EnsureTable(con, entry.Key, values.Keys.Concat(cond.Keys));
                        using (var cmd = con.CreateCommand())
                        {
                            var names = values.Keys.ToList();
                            cmd.CommandText = "UPDATE " + entry.Key + " SET " +
                                string.Join(", ", names.Select((n, i) => Quote(n) + " = @s" + i)) + Where(cmd, cond, "w");
                            for (int i = 0; i < names.Count; i++)
                            {
                                cmd.Parameters.AddWithValue("@s" + i, Value(values[names[i]]));
                            }
                            cmd.ExecuteNonQuery();
                        }
                    }
                }
            }
            // Runs after the connection is closed; the result is true once every statement has
            // run, whether or not any row changed.
            SetAllDt(conStr);
            return true;
        }

        private static SqliteConnection Open(string conStr)
        {
            var con = new SqliteConnection(conStr);
            con.Open();
            return con;
        }

        private static string Where(SqliteCommand cmd, Dictionary<string, object> cond, string prefix)
        {
            if (cond == null || cond.Count == 0)
            {
                return "";
            }
            var names = cond.Keys.ToList();
            for (int i = 0; i < names.Count; i++)
            {
                cmd.Parameters.AddWithValue("@" + prefix + i, Value(cond[names[i]]));
            }
            // Parameters and clause walk the same key list, so @w0 binds the first column; e.g.
            // {ID: "a", Group: 1} gives WHERE "ID" = @w0 AND "Group" = @w1.
            return " WHERE " + string.Join(" AND ", names.Select((n, i) => Quote(n) + " = @" + prefix + i));
        }

        /// <summary>Creates the table and adds the columns it lacks.</summary>
        private static void EnsureTable(SqliteConnection con, DBTable table, IEnumerable<string> columns)
        {
            var existing = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            using (var cmd = con.CreateCommand())
            {
                // A new table starts with only a uuid column; each other column is added below the
                // first time a record names it.
                cmd.CommandText = "CREATE TABLE IF NOT EXISTS " + table + " (uuid TEXT)";
                cmd.ExecuteNonQuery();
                cmd.CommandText = "PRAGMA table_info(" + table + ")";
                using (var reader = cmd.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        existing.Add(reader.GetString(1));
                    }
                }
            }
            // Distinct ignoring case keeps two spellings of one new column from adding it twice,
            // which SQLite would reject as a duplicate.
            foreach (string column in columns.Where(c => !existing.Contains(c)).Distinct(StringComparer.OrdinalIgnoreCase))
            {
                using (var cmd = con.CreateCommand())
                {
                    cmd.CommandText = "ALTER TABLE " + table + " ADD COLUMN " + Quote(column);
                    cmd.ExecuteNonQuery();
                }
            }
        }

        private static string Quote(string name)
        {
            // Doubles embedded quotes so any field name stays one identifier: a"b becomes "a""b".
            return "\"" + name.Replace("\"", "\"\"") + "\"";
        }

        /// <summary>Lists (instruments, tags...) are stored as comma-joined text.</summary>
        private static object Value(object value)
        {
            // A plain string is not an IEnumerable<string>, so it passes through unchanged; a list
            // {"x", "y"} is stored as "x,y".
            if (value is IEnumerable<string> list)
            {
                return string.Join(",", list);
            }
            return value ?? DBNull.Value;
        }
    }
}
