// Server-side database access: runs SQL text on an ADO.NET connection opened through DbProviderFactories
// with the provider name and connection string from the settings ("talvilixData" connection string,
// or appSettings DbProviderName / DbConnectionString).
using System;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Globalization;

namespace fenmeVex
{
    public partial class talvilixData
    {
        /// <summary>
        /// TimeOnly shares the value of JustTime. In MakeDateTime, dbDate and JustDate give the
        /// same output, and every other member falls through to the full date-and-time form.
        /// </summary>
        public enum DateTimeConversions : byte { dbDate, JustDate, DateTime, JustTime, DateTimeToDateTime, DateAndTime, TimeOnly = JustTime }

        /// <summary>
        /// Created by GetFactory. It makes the connections and data adapters for every call.
        /// </summary>
        private readonly DbProviderFactory _Factory;
        private readonly string _ConnectionString;

        /// <summary>
        /// Written into each csl_ErrorLog row. A null value is stored as DBNull.
        /// </summary>
        public string CompanyNumber { get; set; }
        public string UserNumber { get; set; }

        /// <summary>
        /// Both settings come from the "talvilixData" connection-string entry when it exists, and
        /// from appSettings only when it does not.
        /// </summary>
        public talvilixData()
            : this(GetSetting("DbProviderName", true), GetSetting("DbConnectionString", false))
        {
        }

        public talvilixData(string providerName, string connectionString)
        {
            _Factory = GetFactory(providerName);
            _ConnectionString = connectionString;
        }

        /// <summary>
        /// With the entry present, the flag picks its ProviderName or its ConnectionString, and
        /// appSettingKey is ignored.
        /// </summary>
        private static string GetSetting(string appSettingKey, bool providerName)
        {
            ConnectionStringSettings cs = ConfigurationManager.ConnectionStrings["talvilixData"];
            if (cs != null) return providerName ? cs.ProviderName : cs.ConnectionString;
            return ConfigurationManager.AppSettings[appSettingKey];
        }

        /// <summary>
        /// A registered invariant name, or else the assembly-qualified name of a factory type with a static Instance field.
        /// </summary>
        private static DbProviderFactory GetFactory(string providerName)
        {
            try
            {
                return DbProviderFactories.GetFactory(providerName);
            }
            catch (Exception)
            {
                // Reached on any failure of the registered lookup. A type name that cannot be
                // found throws here, and that exception reaches the constructor's caller.
                Type factoryType = Type.GetType(providerName, true);
                // Reads the factory's static Instance field.
                return (DbProviderFactory)factoryType.GetField("Instance").GetValue(null);
            }
        }

        /// <summary>
        /// Returns a connection that is already open, and the caller owns it. Every caller in this
        /// class disposes it through using.
        /// </summary>
        internal DbConnection OpenConnection()
        {
            DbConnection con = _Factory.CreateConnection();
            con.ConnectionString = _ConnectionString;
            con.Open();
            return con;
        }

        /// <summary>
        /// With trans null the command runs without a transaction. Commands inside a transaction
        /// must be given it.
        /// </summary>
        internal static DbCommand CreateCommand(DbConnection con, string commandText, DbTransaction trans = null)
        {
            DbCommand cmd = con.CreateCommand();
            cmd.CommandText = commandText;
            cmd.Transaction = trans;
            return cmd;
        }

        #region Reading

        /// <summary>
        /// Each call opens its own connection. Fill adds one table for each result set the text
        /// returns.
        /// </summary>
        public DataSet GetDataSet(string commandText, ref bool errors, ref Exception exc, string errorInfo)
        {
            DataSet ds = new DataSet();
            try
            {
                using (DbConnection con = OpenConnection())
                using (DbCommand cmd = CreateCommand(con, commandText))
                using (DbDataAdapter da = _Factory.CreateDataAdapter())
                {
                    da.SelectCommand = cmd;
                    da.Fill(ds);
                }
                return ds;
            }
            catch (Exception ex)
            {
                // Methods in this class only ever set errors to true, never back to false, so one
                // flag can collect failures across several calls.
                errors = true;
                exc = ex;
                LogDbError(ex, commandText + (string.IsNullOrEmpty(errorInfo) ? "" : " " + errorInfo), "GetDataSet");
                return null;
            }
        }

        public DataSet GetDataSet(string commandText, ref bool errors)
        {
            Exception exc = null;
            return GetDataSet(commandText, ref errors, ref exc, string.Empty);
        }

        public DataTable GetDataTable(string commandText, ref bool errors)
        {
            DataSet ds = GetDataSet(commandText, ref errors);
            // Returns only the first result set. Returns null when the call failed or the command
            // produced no result set.
            return ds != null && ds.Tables.Count > 0 ? ds.Tables[0] : null;
        }

        /// <summary>
        /// Each command runs on its own connection, outside any transaction. Because the errors
        /// check comes straight after the first command, a flag that is already true on entry makes
        /// the method return null.
        /// </summary>
        public DataSet GetMultiTableDataSet(string[] commandTexts, ref bool errors)
        {
            DataSet result = new DataSet();
            for (int i = 0; i < commandTexts.Length; i++)
            {
                DataTable table = GetDataTable(commandTexts[i], ref errors);
                if (errors) return null;
                // Names the tables "Table", "Table1", "Table2" and so on, the same way DataAdapter
                // names multiple result sets.
                table.TableName = i == 0 ? "Table" : "Table" + i;
                // The table must leave its own DataSet first, because a DataTable can belong to
                // only one DataSet and Add would throw.
                table.DataSet?.Tables.Remove(table);
                result.Tables.Add(table);
            }
            return result;
        }

        /// <summary>
        /// Returns null on error, and also when the query returns no rows.
        /// </summary>
        public object GetScalarValue(string commandText, ref bool errors)
        {
            try
            {
                using (DbConnection con = OpenConnection())
                using (DbCommand cmd = CreateCommand(con, commandText))
                {
                    return cmd.ExecuteScalar();
                }
            }
            catch (Exception ex)
            {
                errors = true;
                LogDbError(ex, commandText, "GetScalarValue");
                return null;
            }
        }

        public object GetScalarValue(string commandText)
        {
            bool errors = false;
            return GetScalarValue(commandText, ref errors);
        }

        public bool GetExists(string commandText, ref bool errors)
        {
            DataTable dt = GetDataTable(commandText, ref errors);
            // This is about rows, not values: "SELECT COUNT(*) ..." always returns one row, so it
            // is true even when the count is 0.
            return dt != null && dt.Rows.Count > 0;
        }

        public string GetStringScalarValue(string commandText, ref bool errors)
        {
            // Both null and DBNull become empty text.
            return Convert.ToString(GetScalarValue(commandText, ref errors));
        }

        /// <summary>
        /// The first row as column name to value; null when there is no row.
        /// </summary>
        public System.Collections.Hashtable GetNameValueHashtable(string commandText, ref bool errors)
        {
            DataTable dt = GetDataTable(commandText, ref errors);
            if (dt == null || dt.Rows.Count == 0) return null;
            // DBNull values are stored as they are.
            System.Collections.Hashtable values = new System.Collections.Hashtable();
            foreach (DataColumn column in dt.Columns)
                values[column.ColumnName] = dt.Rows[0][column];
            return values;
        }

        /// <summary>
        /// The rows as [column, row]; null when there is no row.
        /// </summary>
        public object[,] GetArrayOfData(string commandText, ref bool errors)
        {
            DataTable dt = GetDataTable(commandText, ref errors);
            if (dt == null || dt.Rows.Count == 0) return null;
            // Indexed column first. Example: 3 rows of 2 columns give an array of size [2,3], and
            // data[1,0] is the second column of the first row.
            object[,] data = new object[dt.Columns.Count, dt.Rows.Count];
            for (int row = 0; row < dt.Rows.Count; row++)
                for (int col = 0; col < dt.Columns.Count; col++)
                    data[col, row] = dt.Rows[row][col];
            return data;
        }

        public object[,] GetArrayOfData(string commandText)
        {
            bool errors = false;
            return GetArrayOfData(commandText, ref errors);
        }

        /// <summary>
        /// The rows as [column, row] of text (DBNull as empty); null when there is no row.
        /// </summary>
        public string[,] GetStringArrayOfData(string commandText, ref bool errors)
        {
            object[,] data = GetArrayOfData(commandText, ref errors);
            if (data == null) return null;
            string[,] text = new string[data.GetLength(0), data.GetLength(1)];
            for (int col = 0; col < data.GetLength(0); col++)
                for (int row = 0; row < data.GetLength(1); row++)
                    text[col, row] = Convert.ToString(data[col, row]);
            return text;
        }

        /// <summary>
        /// The first column of every row as text; null when there is no row.
        /// </summary>
        public string[] GetOneDimensionalStringArrayOfData(string commandText)
        {
            // Any error is swallowed, so a failure and an empty result both return null.
            bool errors = false;
            DataTable dt = GetDataTable(commandText, ref errors);
            if (dt == null || dt.Rows.Count == 0) return null;
            string[] values = new string[dt.Rows.Count];
            for (int row = 0; row < dt.Rows.Count; row++)
                values[row] = Convert.ToString(dt.Rows[row][0]);
            return values;
        }

        /// <summary>
        /// The highest value of the field (over the rows the where clause selects) plus the increment; 1 for an empty table.
        /// </summary>
        public int GetNextNumber(string table, string field, int increment, string where, ref bool errors)
        {
            // The table, field and where text are joined into the SQL as given.
            object max = GetScalarValue("SELECT MAX(" + field + ") FROM " + table + (string.IsNullOrEmpty(where) ? "" : " WHERE " + where), ref errors);
            // Returns 0 on failure, and also whenever errors was already true on entry.
            if (errors) return 0;
            // Example: MAX 41 with increment 1 gives 42. An empty selection gives 0 + increment.
            return (max == null || max is DBNull ? 0 : Convert.ToInt32(max)) + increment;
        }

        #endregion

        #region Writing

        /// <summary>
        /// Runs on its own connection with no transaction, so the statement commits by itself.
        /// </summary>
        public void ExecuteSQLStatement(string commandText, ref bool errors)
        {
            try
            {
                using (DbConnection con = OpenConnection())
                using (DbCommand cmd = CreateCommand(con, commandText))
                {
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                errors = true;
                LogDbError(ex, commandText, "ExecuteSQLStatement");
            }
        }

        public void ExecuteSQLStatement(string commandText)
        {
            bool errors = false;
            ExecuteSQLStatement(commandText, ref errors);
        }

        /// <summary>
        /// Puts the next free number of the key field in place of {NextNumber} and runs the insert; nextNumberValue returns it.
        /// </summary>
        public void ExecuteInsertStatement(string commandText, ref string nextNumberField, ref string dataTable, ref int nextNumberValue, ref bool errors)
        {
            // Without both names the text runs as it is, {NextNumber} is not replaced, and
            // nextNumberValue is left unchanged.
            if (string.IsNullOrEmpty(nextNumberField) || string.IsNullOrEmpty(dataTable))
            {
                ExecuteSQLStatement(commandText, ref errors);
                return;
            }
            try
            {
                using (DbConnection con = OpenConnection())
                using (DbTransaction trans = con.BeginTransaction())
                {
                    object max;
                    using (DbCommand cmd = CreateCommand(con, "SELECT MAX(" + nextNumberField + ") FROM " + dataTable, trans))
                        max = cmd.ExecuteScalar();
                    // Example: a MAX of 41 makes next 42, which replaces every "{NextNumber}" in
                    // the insert. The read and the insert share one transaction.
                    int next = (max == null || max is DBNull ? 0 : Convert.ToInt32(max)) + 1;
                    using (DbCommand cmd = CreateCommand(con, commandText.Replace("{NextNumber}", next.ToString(CultureInfo.InvariantCulture)), trans))
                        cmd.ExecuteNonQuery();
                    trans.Commit();
                    // Set only after the commit, so a failure leaves the caller's value unchanged.
                    nextNumberValue = next;
                }
            }
            catch (Exception ex)
            {
                errors = true;
                LogDbError(ex, commandText, "ExecuteInsertStatement");
            }
        }

        /// <summary>
        /// Runs all statements in one transaction; on a failure none of them is kept.
        /// </summary>
        public void ExecuteTransactionBatchNoErrors(string[] commandTexts, ref bool errors)
        {
            // Holds the statement that was running, so the log names the one that failed.
            string current = null;
            try
            {
                using (DbConnection con = OpenConnection())
                using (DbTransaction trans = con.BeginTransaction())
                {
                    foreach (string commandText in commandTexts)
                    {
                        current = commandText;
                        // Blank entries are skipped but still recorded in current.
                        if (string.IsNullOrWhiteSpace(commandText)) continue;
                        using (DbCommand cmd = CreateCommand(con, commandText, trans))
                            cmd.ExecuteNonQuery();
                    }
                    // When a statement throws, this commit is never reached, and the transaction
                    // is disposed uncommitted. An empty array commits nothing.
                    trans.Commit();
                }
            }
            catch (Exception ex)
            {
                errors = true;
                LogDbError(ex, current, "ExecuteTransactionBatch");
            }
        }

        public void ExecuteTransactionBatch(string[] commandTexts, ref bool errors)
        {
            // Identical to ExecuteTransactionBatchNoErrors.
            ExecuteTransactionBatchNoErrors(commandTexts, ref errors);
        }

        public void ExecuteCommandBatch(string[] commandTexts, ref bool errors)
        {
            // Also runs inside one transaction, not as separate commands.
            ExecuteTransactionBatchNoErrors(commandTexts, ref errors);
        }

        /// <summary>
        /// Creates a table, in place of any of that name, with one column for each column of the data table (its type, text up to its MaxLength).
        /// </summary>
        public void CreateSQLTable(string tableName, DataTable data)
        {
            // The T-SQL drop removes any existing table of that name. Quotes are doubled in the
            // string literal and ']' is doubled in the bracketed name: "a]b" becomes [a]]b].
            ExecuteSQLStatement("IF EXISTS (SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = N'" + tableName.Replace("'", "''") + "') DROP TABLE [" + tableName.Replace("]", "]]") + "]");
            System.Text.StringBuilder sql = new System.Text.StringBuilder("CREATE TABLE [" + tableName.Replace("]", "]]") + "] (");
            for (int i = 0; i < data.Columns.Count; i++)
            {
                DataColumn column = data.Columns[i];
                // Every column is created as nullable.
                sql.Append(i == 0 ? "" : ", ").Append("[" + column.ColumnName.Replace("]", "]]") + "] ").Append(GetSqlType(column)).Append(" NULL");
            }
            ExecuteSQLStatement(sql.Append(")").ToString());
        }

        private static string GetSqlType(DataColumn column)
        {
            switch (Type.GetTypeCode(column.DataType))
            {
                case TypeCode.Boolean: return "bit";
                case TypeCode.Byte: return "tinyint";
                case TypeCode.Int16: return "smallint";
                case TypeCode.Int32: return "int";
                case TypeCode.Int64: return "bigint";
                case TypeCode.Decimal: return "decimal(18, 4)";
                case TypeCode.Single:
                case TypeCode.Double: return "float";
                case TypeCode.DateTime: return "datetime";
                // Text and any other unlisted type, such as Guid, become nvarchar. Example:
                // MaxLength 50 gives nvarchar(50), while an unset MaxLength (-1) or one over 4000
                // gives nvarchar(max).
                default: return column.MaxLength > 0 && column.MaxLength <= 4000 ? "nvarchar(" + column.MaxLength + ")" : "nvarchar(max)";
            }
        }

        /// <summary>
        /// Inserts every row of the data table into the table of that name, in one transaction, values as parameters.
        /// </summary>
        public void SQLBulkCopyDataTable2SQL(string tableName, DataTable data)
        {
            System.Text.StringBuilder columns = new System.Text.StringBuilder();
            System.Text.StringBuilder values = new System.Text.StringBuilder();
            for (int i = 0; i < data.Columns.Count; i++)
            {
                columns.Append(i == 0 ? "" : ", ").Append("[" + data.Columns[i].ColumnName.Replace("]", "]]") + "]");
                // Parameters are numbered by column index. Example: columns A and B give "INSERT
                // INTO [T] ([A], [B]) VALUES (@p0, @p1)".
                values.Append(i == 0 ? "" : ", ").Append("@p" + i);
            }
            string commandText = "INSERT INTO [" + tableName.Replace("]", "]]") + "] (" + columns + ") VALUES (" + values + ")";
            try
            {
                using (DbConnection con = OpenConnection())
                using (DbTransaction trans = con.BeginTransaction())
                {
                    foreach (DataRow row in data.Rows)
                    {
                        // A new command is made for each row, and parameter i is filled from
                        // column i.
                        using (DbCommand cmd = CreateCommand(con, commandText, trans))
                        {
                            for (int i = 0; i < data.Columns.Count; i++)
                                AddParameter(cmd, "@p" + i, row[i]);
                            cmd.ExecuteNonQuery();
                        }
                    }
                    // Any failing row throws before this commit, so none of the rows are kept.
                    trans.Commit();
                }
            }
            catch (Exception ex)
            {
                // Unlike the other writers, this one sets no flag: it logs the error and then
                // rethrows it.
                LogDbError(ex, commandText, "SQLBulkCopyDataTable2SQL");
                throw;
            }
        }

        public bool ExecuteTransactionBatch(string[] commandTexts)
        {
            bool errors = false;
            ExecuteTransactionBatchNoErrors(commandTexts, ref errors);
            return !errors;
        }

        /// <summary>
        /// Runs a command built by the caller (of any provider): its text and parameters are carried onto this connection.
        /// </summary>
        public void ExecuteCommand(ref DbCommand command, ref bool errors)
        {
            try
            {
                // Runs a copy on this class's own connection, not the caller's command itself.
                using (DbConnection con = OpenConnection())
                using (DbCommand cmd = CarryCommand(con, command))
                {
                    cmd.ExecuteNonQuery();
                    // Output and return values are copied back by index. This works because
                    // CarryCommand adds the parameters in the same order as the source.
                    for (int i = 0; i < cmd.Parameters.Count; i++)
                        if (cmd.Parameters[i].Direction != ParameterDirection.Input)
                            command.Parameters[i].Value = cmd.Parameters[i].Value;
                }
            }
            catch (Exception ex)
            {
                errors = true;
                LogDbError(ex, command?.CommandText, "ExecuteCommand");
            }
        }

        private DbCommand CarryCommand(DbConnection con, DbCommand command)
        {
            // Only the text, the command type, and each parameter's name, value and direction are
            // carried across.
            DbCommand cmd = CreateCommand(con, command.CommandText);
            cmd.CommandType = command.CommandType;
            foreach (DbParameter source in command.Parameters)
                AddParameter(cmd, source.ParameterName, source.Value).Direction = source.Direction;
            return cmd;
        }

        #endregion

        #region Error log

        public void LogGeneralError(Exception ex, string info)
        {
            LogDbError(ex, info, "General Error");
        }

        public void LogGeneralError(string info)
        {
            WriteErrorLog(info, string.Empty);
        }

        public void LogDbError(Exception ex, string info, string title)
        {
            // The message is the full exception text, or the title when ex is null. Example: title
            // "GetScalarValue" with info "SELECT 1" gives the additional text "GetScalarValue:
            // SELECT 1".
            WriteErrorLog(ex == null ? title : ex.ToString(), (title + ": " + info).Trim());
        }

        /// <summary>
        /// The row is written on a connection of its own. If that fails, the text goes to Trace
        /// instead, so logging from a catch block does not throw again.
        /// </summary>
        private void WriteErrorLog(string errorMessage, string additionalInformation)
        {
            try
            {
                using (DbConnection con = OpenConnection())
                using (DbCommand cmd = CreateCommand(con, "INSERT INTO csl_ErrorLog (ErrorDate, CompanyCode, UserCode, ExceptionMsg, AdditionalInfo) VALUES (@date, @company, @user, @msg, @info)"))
                {
                    // Local time.
                    AddParameter(cmd, "@date", System.DateTime.Now);
                    AddParameter(cmd, "@company", CompanyNumber);
                    AddParameter(cmd, "@user", UserNumber);
                    AddParameter(cmd, "@msg", errorMessage);
                    AddParameter(cmd, "@info", additionalInformation);
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception)
            {
                System.Diagnostics.Trace.WriteLine(errorMessage + " " + additionalInformation);
            }
        }

        private static DbParameter AddParameter(DbCommand cmd, string name, object value)
        {
            DbParameter p = cmd.CreateParameter();
            p.ParameterName = name;
            // ADO.NET treats DBNull.Value, not null, as SQL NULL.
            p.Value = value ?? DBNull.Value;
            cmd.Parameters.Add(p);
            return p;
        }

        #endregion

        #region SQL literals

        public string MakeDateTime(object value, DateTimeConversions conversion)
        {
            // The instance form always uses MSSql.
            return MakeDateTime(talvilixDataConnection.ConnectionTypes.MSSql, value, conversion);
        }

        /// <summary>
        /// A quoted string literal ('' doubles quotes) or NULL for null/DBNull; upper-cased and cut to maxLength when asked.
        /// </summary>
        public static string MakeStr(object value, bool upperCase = false, int maxLength = 0)
        {
            // Example: O'Brien gives 'O''Brien'.
            if (value == null || value is DBNull) return "NULL";
            string text = Convert.ToString(value, CultureInfo.InvariantCulture);
            if (upperCase) text = text.ToUpper();
            // The text is cut before quotes are doubled, so the literal can end up longer than
            // maxLength.
            if (maxLength > 0 && text.Length > maxLength) text = text.Substring(0, maxLength);
            return "'" + text.Replace("'", "''") + "'";
        }

        public static string MakeNum(object value)
        {
            if (value == null || value is DBNull) return "NULL";
            string text = Convert.ToString(value, CultureInfo.CurrentCulture).Trim();
            if (text.Length == 0) return "NULL";
            decimal number;
            // Tries the current culture first, then the invariant culture. The output is always
            // invariant: in a culture that uses a comma for decimals, "1,5" gives 1.5. Text that
            // cannot be parsed gives NULL.
            if (decimal.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out number)
                || decimal.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, out number))
                return number.ToString(CultureInfo.InvariantCulture);
            return "NULL";
        }

        public static string MakeBool(talvilixDataConnection.ConnectionTypes connectionType, object value)
        {
            // Empty text, null and DBNull all give "0".
            if (value == null || value is DBNull || Convert.ToString(value).Length == 0) return "0";
            return talvilixGeneral.GetBoolean(value) ? "1" : "0";
        }

        public static string MakeDateTime(talvilixDataConnection.ConnectionTypes connectionType, object value)
        {
            return MakeDateTime(connectionType, value, DateTimeConversions.DateTime);
        }

        public static string MakeDateTime(talvilixDataConnection.ConnectionTypes connectionType, object value, DateTimeConversions conversion)
        {
            if (value == null || value is DBNull) return "NULL";
            DateTime date;
            if (value is DateTime) date = (DateTime)value;
            else if (!DateTime.TryParse(Convert.ToString(value), CultureInfo.CurrentCulture, DateTimeStyles.None, out date)) return "NULL";
            switch (conversion)
            {
                case DateTimeConversions.dbDate:
                case DateTimeConversions.JustDate:
                    // Date-only form, yyyy-MM-dd.
                    return "'" + date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) + "'";
                case DateTimeConversions.JustTime:
                    return "'" + date.ToString("HH:mm:ss", CultureInfo.InvariantCulture) + "'";
                default:
                    // Full form, yyyy-MM-dd HH:mm:ss in 24-hour time.
                    return "'" + date.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + "'";
            }
        }

        #endregion
    }
}
