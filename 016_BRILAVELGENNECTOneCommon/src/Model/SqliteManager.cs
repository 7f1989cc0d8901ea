/*
 * Holds one SQLite database path for the process, hands out connectors and runs a query into a
 * DataTable. InitInstance must be called before GetInstance. SqliteConnector wraps one connection
 * and one transaction. Its calls must run in order: Connect, BeginTransaction, ExecuteQuery, then
 * CommitTransaction or RollBackTransaction. Dispose closes the connection and disposes both
 * objects.
 */
using System;
using System.Collections.Generic;
using System.Data;
using SQLiteConnection = Mono.Data.Sqlite.SqliteConnection;
using SQLiteTransaction = Mono.Data.Sqlite.SqliteTransaction;
using SQLiteDataReader = Mono.Data.Sqlite.SqliteDataReader;
using SQLiteCommand = Mono.Data.Sqlite.SqliteCommand;
using SQLiteParameter = Mono.Data.Sqlite.SqliteParameter;

using Ionic.Zip;
using BRILAVEL.GENNECT.One.Common.Utilities;


namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// SqliteConnectorのシングルトンクラスを表します。
    /// </summary>
    public class SqliteManager
    {
        #region メンバ(フィールド, プロパティ)

        /// <summary>
        /// 唯一のインスタンスを定義します
        /// </summary>
        private static SqliteManager instance = null;

        private string db = string.Empty;

        private string dbConnectionString = string.Empty;

        #endregion


        #region コンストラクタ/デストラクタ

        /// <summary>
        /// プライベートコンストラクタ。外部からインスタンス化は出来ない
        /// </summary>
        private SqliteManager(string db)
        {
            this.db = db;
            // For example, db "app.db" gives "Data Source = app.db".
            this.dbConnectionString = "Data Source = " + db;
        }

        #endregion


        #region メソッド

        /// <summary>
        /// SqliteManagerのインスタンスを初期化します。
        /// </summary>
        public static void InitInstance(string db)
        {
            // The first call wins; a later call with another path keeps the first path.
            if (instance == null)
            {
                instance = new SqliteManager(db);
            }
        }

        /// <summary>
        /// SqliteManagerのインスタンスを取得します。
        /// </summary>
        public static SqliteManager GetInstance()
        {
            if (instance == null)
            {
                // Every call throws until InitInstance has run.
                throw new InvalidOperationException("Instance has not been initialized.");
            }

            return instance;
        }

        /// <summary>
        /// SqliteConnectorのインスタンスを取得します。
        /// </summary>
        public SqliteConnector GetConnector()
        {
            // Each call gives a new, unopened connector; the caller must Connect it and dispose
            // it.
            return new SqliteConnector(this.dbConnectionString);
        }

        /// <summary>
        /// クエリを実行して、結果をDataTableで返す。
        /// 例外が発生した場合はnullを返却する。
        /// </summary>
        public DataTable ExecuteQuery(string query, Dictionary<string, object> parameters = null)
        {
            //結果格納用のDataTable
            DataTable tbl = null;
            SQLiteDataReader dr = null;
            using (var connector = SqliteManager.GetInstance().GetConnector())
            {
                try
                {
                    connector.Connect();
                    // Even a read runs inside a transaction, which is committed after the rows are
                    // loaded.
                    connector.BeginTransaction();
                    dr = connector.ExecuteQuery(query, parameters ?? new Dictionary<string, object>());

                    // Returns an empty table with no columns when there are no rows, and null only
                    // when an exception occurred.
                    tbl = new DataTable();

                    if (dr.HasRows)
                    {
                        tbl.Load(dr);
                    }

                    connector.CommitTransaction();
                }
                catch (Exception ex)
                {
                    // Errors are only written to the console; the caller sees null.
                    Console.WriteLine(ex.Message);
                    // If Connect or BeginTransaction failed, the transaction is null and
                    // RollBackTransaction throws. The inner catch keeps that from escaping.
                    tbl = null;
                    try
                    {
                        connector.RollBackTransaction();
                    }
                    catch (Exception useless)
                    {
                        Console.WriteLine(useless.Message);
                    }
                }
            }
            return tbl;
        }

        #endregion
    }


    /// <summary>
    /// SQLiteデータベース接続管理クラスです。
    /// </summary>
    public class SqliteConnector : IDisposable
    {
        #region メンバ(フィールド, プロパティ)

        private SQLiteConnection sqliteConnection = null;

        private SQLiteTransaction sqliteTransaction = null;

        private string dbConnectionString = string.Empty;

        #endregion


        #region コンストラクタ/デストラクタ

        /// <summary>
        /// コンストラクタです。
        /// 指定された接続文字列をメンバに格納するのみです。
        /// </summary>
        /// <param name="connectionString">接続文字列</param>
        public SqliteConnector(string connectionString)
        {
            // Nothing is opened here; Connect opens the connection.
            this.dbConnectionString = connectionString;
        }

        #endregion


        #region メソッド

        /// <summary>
        /// データベース管理ファイルと接続し、接続を開きます。
        /// </summary>
        public void Connect()
        {
            // Each call creates a new connection and replaces the reference to any earlier one.
            this.sqliteConnection = new SQLiteConnection(this.dbConnectionString);
            this.sqliteConnection.Open();
        }


        /// <summary>
        /// データベースへの接続処理やトランザクション開始処理で使用したオブジェクトを破棄します。
        /// </summary>
        public void Dispose()
        {
            //データベースから切断します。
            Disconnect();

            // Either object may still be null if Connect or BeginTransaction did not run.
            this.sqliteConnection?.Dispose();
            this.sqliteTransaction?.Dispose();
        }


        /// <summary>
        /// データベースのトランザクション（更新ロールバック）を開始します。
        /// </summary>
        public void BeginTransaction()
        {
            // Connect must be called first, or the null connection throws.
            this.sqliteTransaction = this.sqliteConnection.BeginTransaction();
        }


        /// <summary>
        /// データベースのトランザクション（更新）をコミットします。
        /// </summary>
        public void CommitTransaction()
        {
            // A transaction whose Connection is null is not committed.
            if (this.sqliteTransaction.Connection != null)
            {
                this.sqliteTransaction.Commit();
            }
        }


        /// <summary>
        /// データベースのトランザクション（更新）をロールバックします。
        /// </summary>
        public void RollBackTransaction()
        {
            // Same null-Connection check as the commit.
            if (this.sqliteTransaction.Connection != null)
            {
                this.sqliteTransaction.Rollback();
            }
        }


        /// <summary>
        /// 渡されたクエリを実行します。
        /// </summary>
        /// <param name="query">クエリ</param>
        public SQLiteDataReader ExecuteQuery(string query)
        {
            // Runs with no parameters bound.
            return this.ExecuteQuery(query, new Dictionary<string, object>());
        }


        /// <summary>
        /// 渡されたクエリと、パラメータを実行します。
        /// </summary>
        /// <param name="query">クエリ</param>
        /// <param name="parameters">パラメータ</param>
        /// <returns>実行結果取得用のDataReader</returns>
        public SQLiteDataReader ExecuteQuery(string query, Dictionary<string, object> parameters)
        {
            SQLiteDataReader dr = null;
            using (SQLiteCommand sqliteCommand = new SQLiteCommand())
            {
                sqliteCommand.Connection = this.sqliteConnection;
                sqliteCommand.Transaction = this.sqliteTransaction;

                //実行パラメータを設定
                foreach (KeyValuePair<string, object> kvp in parameters)
                {
                    // A parameter is bound only when its key appears in the query after position
                    // 0. For example, "@id" in "SELECT * FROM t WHERE id=@id" is bound, while a
                    // key missing from the query is skipped.
                    if (query.IndexOf(kvp.Key) > 0)
                    {
                        sqliteCommand.Parameters.Add(new SQLiteParameter(kvp.Key, kvp.Value));
                    }
                }

                sqliteCommand.CommandText = query;
                // The returned reader stays tied to this connection, so it must be read before
                // Dispose closes it.
                dr = sqliteCommand.ExecuteReader();
            }
            return dr;
        }


        /// <summary>
        /// データベースとの接続を遮断します。
        /// </summary>
        private void Disconnect()
        {
            // Does nothing when Connect never ran.
            this.sqliteConnection?.Close();
        }

        #endregion
    }
}
