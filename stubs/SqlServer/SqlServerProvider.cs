// Stand-in for Microsoft SQL Server: the ADO.NET provider (factory, connection, command, parameters, adapter,
// transaction) over a SQLite database file. Commands take T-SQL; TSqlBatch runs it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using Mono.Data.Sqlite;

namespace SqlServer
{
    public sealed class SqlServerException : DbException
    {
        public SqlServerException(string message, Exception inner = null) : base(message, inner) { }
    }

    public sealed class SqlServerFactory : DbProviderFactory
    {
        /// <summary>The provider invariant name callers pass to DbProviderFactories.GetFactory.</summary>
        public const string InvariantName = "SqlServer.SQLite";
        public static readonly SqlServerFactory Instance = new SqlServerFactory();

        public override DbConnection CreateConnection() => new SqlServerConnection();
        public override DbCommand CreateCommand() => new SqlServerCommand();
        public override DbParameter CreateParameter() => new SqlServerParameter();
        public override DbDataAdapter CreateDataAdapter() => new SqlServerDataAdapter();
        public override DbConnectionStringBuilder CreateConnectionStringBuilder() => new DbConnectionStringBuilder();

        /// <summary>
        /// Registers this provider under InvariantName in the process's DbProviderFactories table (the same row an
        /// app.config &lt;system.data&gt;&lt;DbProviderFactories&gt; entry adds), so GetFactory finds it.
        /// </summary>
        public static void Register()
        {
            DbProviderFactories.GetFactoryClasses();
            var field = typeof(DbProviderFactories).GetField("_providerTable", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);
            var table = field?.GetValue(null) as DataTable;
            if (table == null) throw new InvalidOperationException("Add the provider in app.config <system.data><DbProviderFactories> instead.");
            if (table.Rows.Cast<DataRow>().Any(r => string.Equals(r["InvariantName"] as string, InvariantName, StringComparison.OrdinalIgnoreCase))) return;
            table.Rows.Add("SQL Server stand-in (SQLite)", "Runs T-SQL on a SQLite file", InvariantName, typeof(SqlServerFactory).AssemblyQualifiedName);
        }

        /// <summary>Creates a new database file at path and runs the schema and seed T-SQL scripts in it (batches split by GO lines).</summary>
        public static void CreateDatabase(string path, string schemaSql, string seedSql)
        {
            if (System.IO.File.Exists(path)) System.IO.File.Delete(path);
            using (var cn = new SqlServerConnection(path))
            {
                cn.Open();
                using (var tx = cn.BeginTransaction())
                {
                    foreach (var script in new[] { schemaSql, seedSql })
                        foreach (var batch in SplitBatches(script))
                            using (var cmd = cn.CreateCommand())
                            {
                                cmd.Transaction = tx;
                                cmd.CommandText = batch;
                                cmd.ExecuteNonQuery();
                            }
                    tx.Commit();
                }
            }
        }

        public static IEnumerable<string> SplitBatches(string script)
        {
            var sb = new System.Text.StringBuilder();
            foreach (var line in (script ?? "").Replace("\r\n", "\n").Split('\n'))
            {
                if (line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase))
                {
                    if (sb.ToString().Trim().Length > 0) yield return sb.ToString();
                    sb.Clear();
                }
                else sb.Append(line).Append('\n');
            }
            if (sb.ToString().Trim().Length > 0) yield return sb.ToString();
        }
    }

    public sealed class SqlServerConnection : DbConnection
    {
        string _connectionString = "";
        internal SqliteConnection Inner;
        internal SqlServerTransaction CurrentTransaction;
        Dictionary<string, TSqlFunction> _functions;

        public SqlServerConnection() { }
        public SqlServerConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString { get => _connectionString; set => _connectionString = value ?? ""; }
        /// <summary>
        /// Always reports dbo, which is a schema name, and ChangeDatabase does nothing;
        /// SqlConnection gives and switches the current database name.
        /// </summary>
        public override string Database => "dbo";
        public override string DataSource => FilePath;
        /// <summary>
        /// The version string names SQLite rather than giving a SQL Server version as SqlConnection
        /// does.
        /// </summary>
        public override string ServerVersion => "SQLite " + (Inner?.ServerVersion ?? "");
        public override ConnectionState State => Inner?.State ?? ConnectionState.Closed;

        /// <summary>The SQLite file: the whole connection string, or its Data Source (or AttachDbFilename) value.</summary>
        public string FilePath
        {
            get
            {
                // A string without '=' is taken whole as the file path, where SqlConnection would
                // reject it as malformed.
                if (!_connectionString.Contains("=")) return _connectionString.Trim();
                var b = new DbConnectionStringBuilder { ConnectionString = _connectionString };
                foreach (var key in new[] { "Data Source", "DataSource", "AttachDbFilename", "Filename" })
                    if (b.TryGetValue(key, out var v)) return Convert.ToString(v);
                return "";
            }
        }

        public override void Open()
        {
            if (State == ConnectionState.Open) return;
            TSqlFunctions.Register();
            // Pooling is turned off, so each Open opens the file anew; SqlConnection pools
            // connections by default.
            Inner = new SqliteConnection("Data Source=" + FilePath + ";Version=3;Pooling=False");
            Inner.Open();
            using (var cmd = Inner.CreateCommand())
            {
                cmd.CommandText = "PRAGMA busy_timeout = 10000; " +
                    "CREATE TABLE IF NOT EXISTS __tsql_routines (Name TEXT PRIMARY KEY COLLATE NOCASE, Kind TEXT, Params TEXT, Body TEXT); " +
                    "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_TABLES AS SELECT 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, CASE type WHEN 'view' THEN 'VIEW' ELSE 'BASE TABLE' END AS TABLE_TYPE FROM main.sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%' AND name NOT LIKE '\\_\\_tsql%' ESCAPE '\\'; " +
                    "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_COLUMNS AS SELECT 'dbo' AS TABLE_SCHEMA, m.name AS TABLE_NAME, p.name AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, " +
                    "lower(CASE WHEN instr(p.type, '(') > 0 THEN substr(p.type, 1, instr(p.type, '(') - 1) ELSE replace(p.type, '_REAL', '') END) AS DATA_TYPE, CASE p.\"notnull\" WHEN 1 THEN 'NO' ELSE 'YES' END AS IS_NULLABLE " +
                    "FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type IN ('table', 'view') AND m.name NOT LIKE 'sqlite%';";
                cmd.ExecuteNonQuery();
            }
        }

        public override void Close()
        {
            if (CurrentTransaction != null) { CurrentTransaction.Dispose(); CurrentTransaction = null; }
            Inner?.Close();
            Inner?.Dispose();
            Inner = null;
        }

        public override void ChangeDatabase(string databaseName) { }

        /// <summary>
        /// The isolation level argument is ignored and every transaction reports Serializable,
        /// whereas SqlConnection applies the level asked for.
        /// </summary>
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (State != ConnectionState.Open) throw new InvalidOperationException("The connection is not open.");
            CurrentTransaction = new SqlServerTransaction(this, Inner.BeginTransaction());
            return CurrentTransaction;
        }

        protected override DbCommand CreateDbCommand() => new SqlServerCommand { Connection = this };

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        /// <summary>The schema's scalar functions, read from the routines table the CREATE FUNCTION statements fill.</summary>
        internal Dictionary<string, TSqlFunction> Functions
        {
            get
            {
                if (_functions != null) return _functions;
                var result = new Dictionary<string, TSqlFunction>(StringComparer.OrdinalIgnoreCase);
                using (var cmd = Inner.CreateCommand())
                {
                    cmd.CommandText = "SELECT Name, Params, Body FROM __tsql_routines WHERE Kind = 'F'";
                    if (CurrentTransaction != null) cmd.Transaction = CurrentTransaction.Inner;
                    using (var r = cmd.ExecuteReader())
                        while (r.Read())
                            result[r.GetString(0)] = new TSqlFunction
                            {
                                Parameters = TSqlTranslator.Significant(TSqlTokenizer.Tokenize(r.GetString(1))).Where(t => t.Kind == TokenKind.Var).Select(t => t.Text).ToArray(),
                                Body = TSqlTranslator.Significant(TSqlTokenizer.Tokenize(r.GetString(2)))
                            };
                }
                return _functions = result;
            }
        }

        internal void ResetFunctions() => _functions = null;
    }

    public sealed class SqlServerTransaction : DbTransaction
    {
        readonly SqlServerConnection _connection;
        internal SqliteTransaction Inner;

        internal SqlServerTransaction(SqlServerConnection connection, SqliteTransaction inner) { _connection = connection; Inner = inner; }

        public override IsolationLevel IsolationLevel => IsolationLevel.Serializable;
        protected override DbConnection DbConnection => _connection;
        public override void Commit() { Inner?.Commit(); Done(); }
        public override void Rollback() { Inner?.Rollback(); Done(); }

        void Done()
        {
            Inner = null;
            if (_connection.CurrentTransaction == this) _connection.CurrentTransaction = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && Inner != null) Rollback();
            base.Dispose(disposing);
        }
    }

    public sealed class SqlServerParameter : DbParameter
    {
        string _name = "";
        public SqlServerParameter() { }
        public SqlServerParameter(string name, object value) { ParameterName = name; Value = value; }
        public override DbType DbType { get; set; } = DbType.Object;
        /// <summary>
        /// Direction is only stored: output and return-value parameters never receive a value here,
        /// unlike SqlParameter.
        /// </summary>
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; } = true;
        public override string ParameterName { get => _name; set => _name = value ?? ""; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override object Value { get; set; }
        public override int Size { get; set; }
        public override void ResetDbType() => DbType = DbType.Object;
    }

    public sealed class SqlServerParameterCollection : DbParameterCollection
    {
        readonly List<SqlServerParameter> _items = new List<SqlServerParameter>();

        public override int Count => _items.Count;
        public override object SyncRoot => _items;
        public override int Add(object value) { _items.Add(Convert(value)); return _items.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }
        public override void Clear() => _items.Clear();
        public override bool Contains(object value) => _items.Contains(value as SqlServerParameter);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) => ((ICollection)_items).CopyTo(array, index);
        public override IEnumerator GetEnumerator() => _items.GetEnumerator();
        public override int IndexOf(object value) => _items.IndexOf(value as SqlServerParameter);
        public override int IndexOf(string parameterName) => _items.FindIndex(p => Same(p.ParameterName, parameterName));
        public override void Insert(int index, object value) => _items.Insert(index, Convert(value));
        public override void Remove(object value) => _items.Remove(value as SqlServerParameter);
        public override void RemoveAt(int index) => _items.RemoveAt(index);
        public override void RemoveAt(string parameterName) => _items.RemoveAt(IndexOf(parameterName));
        protected override DbParameter GetParameter(int index) => _items[index];
        protected override DbParameter GetParameter(string parameterName) => _items[IndexOf(parameterName)];
        protected override void SetParameter(int index, DbParameter value) => _items[index] = Convert(value);
        protected override void SetParameter(string parameterName, DbParameter value) => _items[IndexOf(parameterName)] = Convert(value);

        static bool Same(string a, string b) => string.Equals(a?.TrimStart('@'), b?.TrimStart('@'), StringComparison.OrdinalIgnoreCase);

        /// <summary>Takes this provider's parameters, and the value of any other provider's (e.g. SqlParameter).</summary>
        static SqlServerParameter Convert(object value)
        {
            if (value is SqlServerParameter p) return p;
            if (value is IDataParameter d) return new SqlServerParameter(d.ParameterName, d.Value) { DbType = d.DbType, Direction = d.Direction };
            throw new ArgumentException("Not a parameter.", nameof(value));
        }
    }

    public sealed class SqlServerCommand : DbCommand
    {
        readonly SqlServerParameterCollection _parameters = new SqlServerParameterCollection();
        SqlServerConnection _connection;

        public SqlServerCommand() { }

        public override string CommandText { get; set; } = "";
        /// <summary>
        /// The timeout is stored but never applied, and locks are waited on for the fixed busy
        /// timeout set in Open, whereas SqlCommand stops a command after this many seconds.
        /// </summary>
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        protected override DbConnection DbConnection { get => _connection; set => _connection = (SqlServerConnection)value; }
        protected override DbParameterCollection DbParameterCollection => _parameters;
        protected override DbTransaction DbTransaction { get; set; }
        public new SqlServerParameterCollection Parameters => _parameters;

        /// <summary>
        /// Cancel and Prepare do nothing here, while SqlCommand can cancel a running command and
        /// prepare a statement on the server.
        /// </summary>
        public override void Cancel() { }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() => new SqlServerParameter();

        TSqlBatch Run()
        {
            if (_connection == null || _connection.State != ConnectionState.Open) throw new InvalidOperationException("ExecuteReader requires an open connection.");
            string text = CommandText;
            if (CommandType == CommandType.StoredProcedure)
                text = "EXEC " + CommandText + " " + string.Join(", ", _parameters.Cast<SqlServerParameter>().Select(p => "@" + p.ParameterName.TrimStart('@') + " = @" + p.ParameterName.TrimStart('@')));
            var batch = new TSqlBatch(_connection);
            try
            {
                batch.Run(text, _parameters.Cast<SqlServerParameter>().Select(p => new KeyValuePair<string, object>(p.ParameterName, p.Value)));
            }
            catch (SqliteException e)
            {
                // SQLite and format errors are rewrapped with their own message, so the text
                // differs from what SQL Server reports and carries no SQL Server error number.
                throw new SqlServerException(e.Message, e);
            }
            catch (FormatException e)
            {
                throw new SqlServerException(e.Message, e);
            }
            return batch;
        }

        public override int ExecuteNonQuery() => Run().RowsAffected;

        public override object ExecuteScalar()
        {
            var b = Run();
            var t = b.Results.FirstOrDefault();
            return t != null && t.Rows.Count > 0 && t.Columns.Count > 0 ? t.Rows[0][0] : null;
        }

        /// <summary>
        /// The behavior flags are ignored, so CloseConnection does not close the connection when
        /// the reader closes, unlike SqlCommand; the whole batch has already run and its result
        /// sets are read from memory.
        /// </summary>
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            var b = Run();
            return new DataTableReader(b.Results.Count > 0 ? b.Results.ToArray() : new[] { new DataTable() });
        }
    }

    public sealed class SqlServerDataAdapter : DbDataAdapter
    {
        public SqlServerDataAdapter() { }
    }
}
