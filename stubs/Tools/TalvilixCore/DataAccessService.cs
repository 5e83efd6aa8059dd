// Stand-in for the Tools library's data-access base service (Tools.TalvilixCore.Abstractions.Services).
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Common;
using System.Globalization;
using System.Reflection;
using Tools.DataIO.Sql;

namespace Tools.TalvilixCore.Abstractions.Services
{
    public abstract partial class DataAccessService
    {
        private readonly ISqlDataConnection _connection;

        protected DataAccessService(ISqlDataConnection connection)
        {
            _connection = connection;
        }

        private DbCommand CreateCommand(string sql)
        {
            if (_connection == null) throw new InvalidOperationException("No data connection.");
            var connection = _connection.GetConnection();
            if (connection.State != System.Data.ConnectionState.Open) connection.Open();
            var command = connection.CreateCommand();
            command.CommandText = sql;
            return command;
        }

        /// <summary>
        /// Reads the first row of the query into a new T, column by column onto the settable property of
        /// the same name (or the name given by its [Column] attribute). No row gives null. A failed query
        /// throws when throwOnError is set, else gives null.
        /// </summary>
        protected T GetRecord<T>(string sql, bool throwOnError) where T : class, new()
        {
            try
            {
                using (var command = CreateCommand(sql))
                using (command.Connection)
                using (var reader = command.ExecuteReader())
                {
                    if (!reader.Read()) return null;
                    var record = new T();
                    foreach (var property in typeof(T).GetProperties(BindingFlags.Public | BindingFlags.Instance))
                    {
                        if (!property.CanWrite) continue;
                        var name = property.GetCustomAttribute<ColumnAttribute>()?.Name ?? property.Name;
                        for (int i = 0; i < reader.FieldCount; i++)
                        {
                            if (!string.Equals(reader.GetName(i), name, StringComparison.OrdinalIgnoreCase)) continue;
                            var value = reader.GetValue(i);
                            if (!(value is DBNull)) property.SetValue(record, ConvertTo(value, property.PropertyType));
                            break;
                        }
                    }
                    return record;
                }
            }
            catch (Exception ex) when (!throwOnError)
            {
                System.Diagnostics.Trace.TraceError("{0}\n{1}", sql, ex);
                return null;
            }
        }

        private static object ConvertTo(object value, Type type)
        {
            type = Nullable.GetUnderlyingType(type) ?? type;
            if (type.IsInstanceOfType(value)) return value;
            if (type.IsEnum) return Enum.ToObject(type, Convert.ChangeType(value, Enum.GetUnderlyingType(type), CultureInfo.InvariantCulture));
            if (type == typeof(bool) && value is string text) return text.Trim() == "1" || (text.Trim() != "0" && bool.Parse(text.Trim()));
            return Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
        }

        /// <summary>True when the query returns at least one row; errors reports a failed query.</summary>
        protected bool GetExists(string sql, out bool errors)
        {
            errors = false;
            try
            {
                using (var command = CreateCommand(sql))
                using (command.Connection)
                using (var reader = command.ExecuteReader())
                    return reader.Read();
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.TraceError("{0}\n{1}", sql, ex);
                errors = true;
                return false;
            }
        }

        /// <summary>The first column of the first row (null when no row); errors reports a failed query.</summary>
        protected object ExecuteScalar(string sql, out bool errors)
        {
            errors = false;
            try
            {
                using (var command = CreateCommand(sql))
                using (command.Connection)
                    return command.ExecuteScalar();
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.TraceError("{0}\n{1}", sql, ex);
                errors = true;
                return null;
            }
        }
    }
}
